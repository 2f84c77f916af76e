Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.IO
Imports SvgNet.SvgGdi

Namespace Global.prilarix.Tools
''' <summary>
''' Shared helpers of the graph library: number format styles, line and rectangle intersection,
''' rotated text on an IGraphics and the clipboard image export.
''' </summary>
Public Class GeneralTools

    ''' <summary>
    ''' Number styles of axis labels. Suffix is the engineering style (k, M, m, µ ...).
    ''' </summary>
    Public Enum NumberFormatStyles
        Exponential
        Scientific
        Suffix
    End Enum

    ''' <summary>
    ''' Maps value from the range OldMin..OldMax linearly onto NewMin..NewMax.
    ''' </summary>
    Public Shared Function Interpolate(ByVal value As Double, OldMin As Double, OldMax As Double, NewMin As Double, NewMax As Double) As Double
        Return quasaNia.telnoVan.Misc.modMisc.Interpolate(value, OldMin, OldMax, NewMin, NewMax)
    End Function

    ''' <summary>
    ''' True when the segments (x1,y1)-(x2,y2) and (x3,y3)-(x4,y4) cross; the crossing point is
    ''' returned in ix, iy.
    ''' </summary>
    Public Shared Function LinesIntersect(x1 As Single, y1 As Single, x2 As Single, y2 As Single,
                                          x3 As Single, y3 As Single, x4 As Single, y4 As Single,
                                          ByRef ix As Single, ByRef iy As Single) As Boolean
        Dim d As Double = CDbl(x2 - x1) * (y4 - y3) - CDbl(y2 - y1) * (x4 - x3)
        If d = 0 Then Return False
        Dim t As Double = (CDbl(x3 - x1) * (y4 - y3) - CDbl(y3 - y1) * (x4 - x3)) / d
        Dim u As Double = (CDbl(x3 - x1) * (y2 - y1) - CDbl(y3 - y1) * (x2 - x1)) / d
        If t < 0 OrElse t > 1 OrElse u < 0 OrElse u > 1 Then Return False
        ix = CSng(x1 + t * (x2 - x1))
        iy = CSng(y1 + t * (y2 - y1))
        Return True
    End Function

    ''' <summary>
    ''' True when the segment crosses the border of r; the first crossing found (top, left, right,
    ''' bottom edge) is returned in ix, iy.
    ''' </summary>
    Public Shared Function IntersectsRectangle(x1 As Single, y1 As Single, x2 As Single, y2 As Single, r As Rectangle,
                                               ByRef ix As Single, ByRef iy As Single) As Boolean
        Return LinesIntersect(x1, y1, x2, y2, r.Left, r.Top, r.Right, r.Top, ix, iy) OrElse
               LinesIntersect(x1, y1, x2, y2, r.Left, r.Top, r.Left, r.Bottom, ix, iy) OrElse
               LinesIntersect(x1, y1, x2, y2, r.Right, r.Top, r.Right, r.Bottom, ix, iy) OrElse
               LinesIntersect(x1, y1, x2, y2, r.Left, r.Bottom, r.Right, r.Bottom, ix, iy)
    End Function

    ''' <summary>
    ''' Draws s centred on (x, y), turned by angle degrees.
    ''' </summary>
    Public Shared Sub DrawRotatedString(g As IGraphics, s As String, font As Font, brush As Brush, x As Single, y As Single, angle As Single)
        Using sf As New StringFormat()
            DrawRotatedString(g, s, font, brush, x, y, angle, sf, Nothing, Nothing, 0)
        End Using
    End Sub

    ''' <summary>
    ''' Draws s centred on (x, y), turned by angle degrees, in a box grown by whitespace on every
    ''' side that is filled with backBrush and framed with borderPen (either may be Nothing).
    ''' </summary>
    Public Shared Sub DrawRotatedString(g As IGraphics, s As String, font As Font, brush As Brush, x As Single, y As Single, angle As Single,
                                        sf As StringFormat, borderPen As Pen, backBrush As Brush, whitespace As Single)
        If String.IsNullOrEmpty(s) Then Return
        Dim gc = g.BeginContainer()
        g.TranslateTransform(x, y)
        g.RotateTransform(angle)
        Dim sz As SizeF = g.MeasureString(s, font, Integer.MaxValue, sf)
        Dim box As New RectangleF(-sz.Width / 2 - whitespace, -sz.Height / 2 - whitespace, sz.Width + 2 * whitespace, sz.Height + 2 * whitespace)
        If backBrush IsNot Nothing Then g.FillRectangle(backBrush, box)
        If borderPen IsNot Nothing Then g.DrawRectangle(borderPen, box.X, box.Y, box.Width, box.Height)
        g.DrawString(s, font, brush, New RectangleF(-sz.Width / 2, -sz.Height / 2, sz.Width + 1, sz.Height + 1), sf)
        g.EndContainer(gc)
    End Sub

    ''' <summary>
    ''' Puts the bitmap on the clipboard as PNG, DIB and Bitmap, so programs that keep transparency
    ''' take the PNG and others the bitmap.
    ''' </summary>
    Public Shared Sub SetImageToClipboardAdvanced(bmp As Bitmap)
        Dim data As New DataObject()
        Dim png As New MemoryStream()
        bmp.Save(png, ImageFormat.Png)
        data.SetData("PNG", False, png)
        Using bmpFile As New MemoryStream()
            bmp.Save(bmpFile, ImageFormat.Bmp)
            ' A DIB is the BMP file without its 14-byte file header.
            Dim dib As New MemoryStream(bmpFile.ToArray(), 14, CInt(bmpFile.Length) - 14)
            data.SetData(DataFormats.Dib, False, dib)
        End Using
        data.SetData(DataFormats.Bitmap, True, bmp)
        Clipboard.SetDataObject(data, True)
    End Sub

End Class
End Namespace
