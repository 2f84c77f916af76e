' Converts between a GDI+ Bitmap and a two-dimensional grid of Pixel objects that callers read and
' write by (x, y). One constructor copies a 24 or 32 bits-per-pixel bitmap into the grid through
' LockBits and Marshal.Copy, and the other fills a blank grid of the requested size. ToImage
' copies the grid back into a new 32bppArgb bitmap. The grid is indexed column first, and the
' Width and Height fields are set only after the grid has been filled.
Imports System.Drawing
Imports System.Math
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Namespace ImageProcessing
    Public Class PixelManipulator
        ''' <summary>
        ''' Bounds are 0..Width-1 and 0..Height-1. Pixel is a class, so changing a Pixel returned by
        ''' Item changes the grid itself.
        ''' </summary>
        Private PixelData(,) As Pixel
        Private _Width As Integer
        Private _Height As Integer

        ''' <summary>
        ''' Mutable colour holder. Each constructor without an alpha argument makes the pixel fully
        ''' opaque (A = 255).
        ''' </summary>
        Public Class Pixel
            Public R, G, B, A As Byte
            Sub New()
                R = 0 : G = 0 : B = 0 : A = 255
            End Sub
            Sub New(R As Byte, G As Byte, B As Byte)
                Me.R = R : Me.G = G : Me.B = B : A = 255
            End Sub
            Sub New(A As Byte, R As Byte, G As Byte, B As Byte)
                Me.R = R : Me.G = G : Me.B = B : Me.A = A
            End Sub
            ''' <summary>
            ''' CByte raises an OverflowException for values outside 0 to 255, so callers must clamp
            ''' before using the Integer and Double overloads.
            ''' </summary>
            Sub New(R As Integer, G As Integer, B As Integer)
                Me.R = CByte(R) : Me.G = CByte(G) : Me.B = CByte(B) : A = 255
            End Sub
            Sub New(A As Integer, R As Integer, G As Integer, B As Integer)
                Me.R = CByte(R) : Me.G = CByte(G) : Me.B = CByte(B) : Me.A = CByte(A)
            End Sub
            ''' <summary>
            ''' CByte rounds half to even, so 127.5 becomes 128 and 128.5 also becomes 128.
            ''' </summary>
            Sub New(R As Double, G As Double, B As Double)
                Me.R = CByte(R) : Me.G = CByte(G) : Me.B = CByte(B) : A = 255
            End Sub
            Sub New(A As Double, R As Double, G As Double, B As Double)
                Me.R = CByte(R) : Me.G = CByte(G) : Me.B = CByte(B) : Me.A = CByte(A)
            End Sub
            Public ReadOnly Property Color() As Color
                Get
                    Return Color.FromArgb(A, R, G, B)

                End Get
            End Property
        End Class
        ''' <summary>
        ''' No bounds check is made here, so out-of-range indices raise the array's
        ''' IndexOutOfRangeException. ToImage reads every slot, so no slot may be left as Nothing.
        ''' </summary>
        Default Public Property Item(x As Integer, y As Integer) As Pixel
            Set(value As Pixel)
                PixelData(x, y) = value
            End Set
            Get
                Return PixelData(x, y)
            End Get
        End Property
        ReadOnly Property Width() As Integer
            Get
                Return _Width
            End Get
        End Property
        ReadOnly Property Height() As Integer
            Get
                Return _Height
            End Get
        End Property
        Private Sub ReadImage(Image As Bitmap)
            If Image.PixelFormat <> Imaging.PixelFormat.Format24bppRgb AndAlso Image.PixelFormat <> Imaging.PixelFormat.Format32bppArgb Then
                Throw New Exception("Wrong image format. Use 32bppArgb.")
            End If


            ReDim PixelData(Image.Width - 1, Image.Height - 1)

            Dim pixelFormat1 As PixelFormat = Image.PixelFormat
            Dim rectangle As New Rectangle(0, 0, Image.Width, Image.Height)
            Dim imageData As BitmapData = Image.LockBits(rectangle, ImageLockMode.ReadWrite, pixelFormat1)
            Dim Scan0 As IntPtr = imageData.Scan0
            Dim Length As Integer = imageData.Stride * Image.Height
            Dim Data(Length) As Byte
            Marshal.Copy(Scan0, Data, 0, Length)
            Dim PixelX As Integer = 0
            Dim PixelY As Integer = 0
            Dim Bytes As Integer = If(Image.PixelFormat = Imaging.PixelFormat.Format24bppRgb, 3, 4)

            ' Bytes in each pixel are ordered B, G, R, then A for 32bpp, which is the GDI+
            ' in-memory layout.
            For Value As Integer = 0 To Data.Length - Bytes Step Bytes
                Dim p As New Pixel
                If Image.PixelFormat = Imaging.PixelFormat.Format24bppRgb Then
                    p.A = 255
                    p.B = Data(Value + 0)
                    p.G = Data(Value + 1)
                    p.R = Data(Value + 2)
                Else
                    p.B = Data(Value + 0)
                    p.G = Data(Value + 1)
                    p.R = Data(Value + 2)
                    p.A = Data(Value + 3)
                End If
                PixelData(PixelX, PixelY) = p
                PixelX += 1
                ' At the end of a row, Value jumps to the start of the next row and skips any
                ' padding. For example, with Width 3 in 24bpp the stride is 12, so after the pixel
                ' at offset 6 Value becomes 1 * 12 - 3 = 9, and the Step adds 3 to reach 12. After
                ' the last row the jump lands beyond the loop's upper bound, which ends the loop.
                If PixelX = Image.Width Then
                    PixelX = 0
                    PixelY += 1
                    Value = PixelY * imageData.Stride - Bytes
                End If
            Next
            Image.UnlockBits(imageData)
            _Width = Image.Width
            _Height = Image.Height
        End Sub
        Public Sub New(Image As Bitmap)
            ReadImage(Image)
        End Sub
        ''' <summary>
        ''' Every slot gets its own opaque black Pixel, so no slot is Nothing afterwards.
        ''' </summary>
        Public Sub New(Width As Integer, Height As Integer)
            ReDim PixelData(Width - 1, Height - 1)
            For x = 0 To Width - 1
                For y = 0 To Height - 1
                    PixelData(x, y) = New Pixel
                Next
            Next
            _Width = Width
            _Height = Height
        End Sub
        Public Function ToImage() As Bitmap
            ' Rows in 32bppArgb are exactly Width * 4 bytes, so unlike ReadImage this loop needs
            ' no padding jump.
            Dim NewImage As Bitmap = New Bitmap(Width, Height, PixelFormat.Format32bppArgb)
            Dim pixelFormat1 As PixelFormat = PixelFormat.Format32bppArgb
            Dim rectangle As New Rectangle(0, 0, NewImage.Width, NewImage.Height)
            Dim imageData As BitmapData = NewImage.LockBits(rectangle, ImageLockMode.ReadWrite, pixelFormat1)
            Dim Scan0 As IntPtr = imageData.Scan0
            Dim Length As Integer = imageData.Stride * NewImage.Height
            Dim Data(Length) As Byte
            Dim PixelX As Integer = 0
            Dim PixelY As Integer = 0
            For Value As Integer = 0 To Data.Length - 4 Step 4
                Data(Value + 0) = PixelData(PixelX, PixelY).B
                Data(Value + 1) = PixelData(PixelX, PixelY).G
                Data(Value + 2) = PixelData(PixelX, PixelY).R
                Data(Value + 3) = PixelData(PixelX, PixelY).A
                PixelX += 1
                If PixelX = NewImage.Width Then
                    PixelX = 0
                    PixelY += 1
                End If
            Next

            ' The whole buffer is written back in one copy while the bits are locked, and
            ' UnlockBits then commits it to the bitmap.
            Marshal.Copy(Data, 0, Scan0, Length)
            NewImage.UnlockBits(imageData)
            Return NewImage
        End Function


    End Class

End Namespace
