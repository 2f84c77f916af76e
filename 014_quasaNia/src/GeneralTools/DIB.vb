Imports System.Drawing.Imaging
Imports System.IO

Namespace GeneralTools
    ''' <summary>
    ''' Writes a bitmap as a device-independent bitmap (CF_DIB: BITMAPINFOHEADER and 32-bit
    ''' bottom-up pixels, alpha kept) for the clipboard's DataFormats.Dib.
    ''' </summary>
    Public Class DIB
        Public Sub New(bmp As Bitmap, ms As Stream)
            Dim w As Integer = bmp.Width, h As Integer = bmp.Height
            Dim bw As New BinaryWriter(ms)
            bw.Write(40)            ' biSize
            bw.Write(w)
            bw.Write(h)             ' positive: bottom-up rows
            bw.Write(CShort(1))     ' biPlanes
            bw.Write(CShort(32))    ' biBitCount
            bw.Write(0)             ' BI_RGB
            bw.Write(w * h * 4)     ' biSizeImage
            bw.Write(0) : bw.Write(0) : bw.Write(0) : bw.Write(0)
            Using copy As New Bitmap(w, h, PixelFormat.Format32bppArgb)
                Using g As Graphics = Graphics.FromImage(copy)
                    g.DrawImage(bmp, 0, 0, w, h)
                End Using
                Dim data = copy.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                Dim row(w * 4 - 1) As Byte
                For y As Integer = h - 1 To 0 Step -1
                    Runtime.InteropServices.Marshal.Copy(data.Scan0 + y * data.Stride, row, 0, row.Length)
                    bw.Write(row)
                Next
                copy.UnlockBits(data)
            End Using
            bw.Flush()
            ms.Position = 0
        End Sub
    End Class
End Namespace
