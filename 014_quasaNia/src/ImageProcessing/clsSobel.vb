' Converts a bitmap into per-column grayscale arrays indexed (x)(y), limited to the pixels that a
' check delegate marks as active. It can then smooth them with a Gaussian kernel and run a 3x3
' Sobel edge operator over that active set. One of the LoadColors methods must run first: it sizes
' every array and fills IsActive and the active bounding box. Every later step loops over that box
' only and skips inactive pixels. BlurGauss and DoSobel write into Temp and then move the result
' into Working, which Results, GetEdges and GetImage read. Circle and jwRectangle are drawable
' shapes whose setters raise PropertyChanged.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports quasaNia.telnoVan.MatrixOperations

Namespace ImageProcessing
Namespace EdgeDetection
''' <summary>
''' Holds the analysis state for one image; each LoadColors call replaces every array. The usual
''' order is a LoadColors method, then DoEvaluation (or BlurGauss and DoSobel), then GetEdges or
''' GetImage.
''' </summary>
Public Class clsSobel
    Implements IDisposable

#Region "Nested"
    ''' <summary>
    ''' Per-pixel filter used while loading: returns True when (x, y) belongs to the active set, and
    ''' args carries the filter's own parameters in a fixed order.
    ''' </summary>
    Private Delegate Function deleCheckPoint(ByVal x As Integer, ByVal y As Integer, ByVal args() As Object) As Boolean
    ''' <summary>
    ''' Orientation of the edge line at a pixel, which is perpendicular to its Sobel gradient;
    ''' Vertical is assigned, for example, when the gradient points mostly left or right.
    ''' </summary>
    Public Enum PixelDirection
        Horizontal = 0
        Vertical = 1
        TopLeftBottomRight = 2
        TopRightBottomLeft = 3
    End Enum
#End Region

#Region "Variables"
    ''' <summary>
    ''' Active mask indexed (x)(y); the filters and outputs below check it before they use a pixel.
    ''' </summary>
    Private IsActive()() As Boolean
    ''' <summary>
    ''' Bounding box of the active pixels. Loading starts Min at the last index and Max at 0, so the
    ''' first active pixel sets both. With no active pixel, Min stays above Max and every loop over
    ''' the box runs zero times.
    ''' </summary>
    Private MinXActive, MinYActive As Integer
    Private MaxXActive, maxYActive As Integer

    ''' <summary>
    ''' Scratch buffer with the same shape as Working; filters write here so that each output is
    ''' computed from unfiltered neighbours.
    ''' </summary>
    Private Temp()() As Double
    ''' <summary>
    ''' Current per-pixel values: luminance after loading, smoothed values after BlurGauss, gradient
    ''' magnitude after DoSobel.
    ''' </summary>
    Private Working()() As Double
    Private SobelDirections()() As PixelDirection

    Private _imageloaded As Boolean
    Public ReadOnly Property Results As Double()()
        Get
            Return Working
        End Get
    End Property
    Public ReadOnly Property Directions As PixelDirection()()
        Get
            Return SobelDirections
        End Get
    End Property
    Public ReadOnly Property ImageLoaded As Boolean
        Get
            Return _imageloaded
        End Get
    End Property
    ''' <summary>
    ''' Highest valid x and y indices (width - 1, height - 1), used to clip neighbour access at the
    ''' image border.
    ''' </summary>
    Private ArrayBounds As Size
    Public ReadOnly Property InitialImageSize As Size

    ''' <summary>
    ''' Switches GetImage from gray output to colour output by direction.
    ''' </summary>
    Private HasDoneSobel As Boolean = False

#End Region

#Region "Load"
    ''' <summary>
    ''' Bytes per pixel, read from the enum name, where the digits start at index 6 right after the
    ''' text Format. Format32bppArgb gives 32 / 8 = 4, Format24bppRgb gives 3, and Format1bppIndexed
    ''' gives CInt(0.125) = 0.
    ''' </summary>
    Private Function getpixelwidth(pf As System.Drawing.Imaging.PixelFormat) As Integer
        Dim st As String = pf.ToString()
        Dim res As String = ""
        Dim t As Integer = 6
        Do
            res &= st(t)
            t += 1
        Loop While IsNumeric(st(t))
        Return CInt(CInt(res) / 8)
    End Function
    ''' <summary>
    ''' Common loader: converts unsupported formats to 32bpp ARGB, then stores a luminance value in
    ''' Working for each pixel that the check accepts.
    ''' </summary>
    Private Sub LoadColorsMisc(ByVal image As Bitmap, ByVal check As deleCheckPoint, ByVal args() As Object)


        Dim imgformat As System.Drawing.Imaging.PixelFormat = image.PixelFormat
        Dim ipw As Integer = getpixelwidth(imgformat)

        ' Only 3- and 4-byte layouts are read directly, because the byte offsets below assume
        ' blue, green and red in the first three bytes of each pixel.
        Dim CanSobel As Boolean = (ipw = 3 Or ipw = 4)

        'Transform images without proper pixel format (usually but not necessarily: 1bpp images)
        Dim doDispose As Boolean = False
        If (Not CanSobel) Then

            'create a new image that can be sobeled
            'this image may not be disposed, 
            'from a clone it is (VS 2008 Code Analysis CA2202), changed to createGraphics which needs to disposed
            Dim correspImage As New Bitmap(image.Width, image.Height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)

            ' Drawing the source onto the new 32bpp ARGB bitmap converts its pixel layout.
            Using gr As Graphics = Graphics.FromImage(correspImage)
                gr.DrawImageUnscaled(image, 0, 0)
            End Using
            ' Only the local reference changes: the caller's bitmap is left alone, and the
            ' converted copy is disposed at the end.
            image = correspImage
            doDispose = True
        End If

        Dim rect As New Rectangle(0, 0, image.Width, image.Height)
        Dim bmData As BitmapData = image.LockBits(rect, ImageLockMode.ReadWrite, image.PixelFormat)
        ' Bytes per pixel are read again from the locked data so they match the bitmap actually
        ' locked (4 after a conversion).
        ipw = getpixelwidth(bmData.PixelFormat)
        Dim scan0 As IntPtr = bmData.Scan0

        ' Jagged arrays with one column array per x; each column is sized to the height inside the
        ' loop below.
        ReDim Working(bmData.Width - 1)
        ReDim IsActive(bmData.Width - 1)
        ReDim Temp(bmData.Width - 1)
        ReDim SobelDirections(bmData.Width - 1)

        MinXActive = bmData.Width - 1
        MinYActive = bmData.Height - 1
        MaxXActive = 0
        maxYActive = 0

        For t1 As Integer = 0 To image.Width - 1
            ReDim Working(t1)(bmData.Height - 1)
            ReDim IsActive(t1)(bmData.Height - 1)
            ReDim Temp(t1)(bmData.Height - 1)
            ReDim SobelDirections(t1)(bmData.Height - 1)
            For t2 As Integer = 0 To image.Height - 1
                ' The delegate runs once per pixel. Inactive pixels keep the default 0 in Working.
                If (check.Invoke(t1, t2, args)) Then
                    'Active Bounds
                    If t1 > MaxXActive Then MaxXActive = t1
                    If t1 < MinXActive Then MinXActive = t1
                    If t2 > maxYActive Then maxYActive = t2
                    If t2 < MinYActive Then MinYActive = t2

                    'get pixel
                    Dim r As Byte = Marshal.ReadByte(scan0 + (t2 * bmData.Stride) + (t1 * ipw) + 2)
                    Dim g As Byte = Marshal.ReadByte(scan0 + (t2 * bmData.Stride) + (t1 * ipw) + 1)
                    Dim b As Byte = Marshal.ReadByte(scan0 + (t2 * bmData.Stride) + (t1 * ipw) + 0)

                    ' Weighted luminance whose weights sum to 1, so values stay within 0 to 255;
                    ' white gives 255.
                    Working(t1)(t2) = (0.3 * CDbl(r)) + (0.59 * CDbl(g)) + (0.11 * CDbl(b))
                    IsActive(t1)(t2) = True
                Else
                    IsActive(t1)(t2) = False
                End If
            Next
        Next
        image.UnlockBits(bmData)

        ArrayBounds = New Size
        ArrayBounds.Width = image.Width - 1
        ArrayBounds.Height = image.Height - 1

        ' Size of the bitmap that was read, which is the same as the input's size even after a
        ' conversion.
        _InitialImageSize = image.Size
        ' Only the converted copy is disposed, and only after UnlockBits.
        If (doDispose) Then
            image.Dispose()
        End If
        _imageloaded = True
    End Sub
#End Region

#Region "Checks"
    ''' <summary>
    ''' Quick bounding-square test with inclusive edges that lets isPointInCircle skip the distance
    ''' arithmetic for far points.
    ''' </summary>
    Private Function isInRectangle(centerX As Double, centerY As Double, radius As Double, x As Double, y As Double) As Boolean
        Return x >= centerX - radius AndAlso x <= centerX + radius AndAlso y >= centerY - radius AndAlso y <= centerY + radius
    End Function
    ''' <summary>
    ''' Compares the squared distance with the squared radius, which avoids a square root; points
    ''' exactly on the circle count as inside.
    ''' </summary>
    Public Function isPointInCircle(centerX As Double, centerY As Double, radius As Double, x As Double, y As Double) As Boolean
        If isInRectangle(centerX, centerY, radius, x, y) Then
            Dim dx As Double = centerX - x
            Dim dy As Double = centerY - y
            dx *= dx
            dy *= dy
            Dim distanceSquared As Double = dx + dy
            Dim radiusSquared As Double = radius * radius
            Return distanceSquared <= radiusSquared
        End If
        Return False
    End Function
    ''' <summary>
    ''' Accepts a ring, with args holding centre x, centre y, radius and half-width. With centre
    ''' (10, 10), radius 5 and width 1, (15, 10) at distance 5 and (16, 10) at distance 6 pass. (14,
    ''' 10) at distance 4 lies inside the inner circle and is rejected.
    ''' </summary>
    Private Function CheckInCircle(ByVal x As Integer, ByVal y As Integer, ByVal args() As Object) As Boolean
        ' CInt unboxes the Integer values that LoadColorsByCircle packs in this order.
        Dim CircleX As Integer = CInt(args(0))
        Dim CircleY As Integer = CInt(args(1))
        Dim Radius As Integer = CInt(args(2))
        Dim dr As Integer = CInt(args(3))

        Return isPointInCircle(CircleX, CircleY, Radius + dr, x, y) AndAlso Not isPointInCircle(CircleX, CircleY, Radius - dr, x, y)
    End Function
    Private Function CheckAll(ByVal x As Integer, ByVal y As Integer, ByVal args() As Object) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Rectangle.Contains excludes the right and bottom edges, so a mask with X 0 and Width 10
    ''' activates x 0 to 9.
    ''' </summary>
    Private Function CheckInMask(ByVal x As Integer, ByVal y As Integer, ByVal args() As Object) As Boolean
        Dim r As Rectangle = DirectCast(args(0), Rectangle)
        Return r.Contains(x, y)
    End Function
    ''' <summary>
    ''' Tests the pixel's integer coordinates against the region.
    ''' </summary>
    Private Function CheckInRegion(ByVal x As Integer, ByVal y As Integer, ByVal args() As Object) As Boolean
        Dim Reg As Region = DirectCast(args(0), Region)
        Return Reg.IsVisible(x, y)
    End Function
#End Region

#Region "LoadColors"
    ''' <summary>
    ''' Activates only the ring between Radius - DeltaRadius and Radius + DeltaRadius around the
    ''' centre.
    ''' </summary>
    Public Sub LoadColorsByCircle(ByVal image As Bitmap, ByVal CircleX As Integer, ByVal CircleY As Integer, ByVal Radius As Integer, ByVal DeltaRadius As Integer)
        LoadColorsMisc(image, New deleCheckPoint(AddressOf CheckInCircle), New Object() {CircleX, CircleY, Radius, DeltaRadius})
    End Sub
    Public Sub LoadColorsComplete(ByVal image As Bitmap)
        LoadColorsMisc(image, New deleCheckPoint(AddressOf CheckAll), New Object() {})
    End Sub
    Public Sub LoadColorsByMask(ByVal image As Bitmap, ByVal Mask As Rectangle)
        LoadColorsMisc(image, New deleCheckPoint(AddressOf CheckInMask), New Object() {Mask})
    End Sub
    Public Sub LoadColorsByRegion(ByVal image As Bitmap, ByVal Mask As System.Drawing.Region)
        LoadColorsMisc(image, New deleCheckPoint(AddressOf CheckInRegion), New Object() {Mask})
    End Sub
#End Region

#Region "Blur Gauss"
    ''' <summary>
    ''' Convolves the active pixels with an odd-sized kernel; an even row or column count returns
    ''' without any change. The window is clipped at the image border, and inactive neighbours
    ''' inside it are replaced by the centre pixel's own value, so pixels outside the mask never mix
    ''' into the result.
    ''' </summary>
    Private Sub FoldWithMatrix(ByVal kernel As Matrix)
        If (kernel.Columns Mod 2 = 0) OrElse (kernel.Rows Mod 2 = 0) Then Exit Sub
        ' Kernel half-widths: a 5-column kernel gives Int(2.5) = 2.
        Dim xrad As Integer = CInt(Int(kernel.Columns / 2))
        Dim yrad As Integer = CInt(Int(kernel.Rows / 2))

        For t1 As Integer = MinXActive To MaxXActive
            Dim minX As Integer = Math.Max(t1 - xrad, 0)
            Dim minY As Integer = 0
            Dim maxX As Integer = Math.Min(t1 + xrad, ArrayBounds.Width)
            Dim maxY As Integer = 0
            For t2 As Integer = MinYActive To maxYActive
                If IsActive(t1)(t2) Then
                    minY = Math.Max(t2 - yrad, 0)
                    maxY = Math.Min(t2 + yrad, ArrayBounds.Height)

                    Dim res As Double = 0
                    Dim ValueCounterX As Integer = 1
                    Dim ValueCounterY As Integer = 1

                    For t3 As Integer = minX To maxX
                        ValueCounterY = 1

                        For t4 As Integer = minY To maxY
                            Dim value As Double = Working(t1)(t2)
                            If IsActive(t3)(t4) Then
                                value = Working(t3)(t4)
                            Else
                                value = Working(t1)(t2)
                            End If
                            ' Kernel entries are addressed from 1, with the row taken from the y
                            ' offset and the column from the x offset. The Gaussian kernel is
                            ' symmetric, so swapping the two indices gives the same result.
                            res += kernel(ValueCounterY, ValueCounterX) * value
                            ValueCounterY += 1
                        Next
                        ValueCounterX += 1
                    Next

                    ' The result goes to Temp rather than Working, so later pixels in this pass
                    ' still read unblurred neighbours.
                    Temp(t1)(t2) = res

                End If
            Next
        Next

        For t1 As Integer = MinXActive To MaxXActive
            ' Copies each column of the active box back into Working once all outputs are done.
            Temp(t1).CopyTo(Working(t1), 0)
        Next

    End Sub

    ''' <summary>
    ''' Builds a size x size Gaussian kernel with sigma 1 in both directions; an even size is raised
    ''' by one, so 4 becomes 5. Entries are not normalised: a 3x3 kernel sums to about 0.159 + 4 *
    ''' 0.0965 + 4 * 0.0585 = 0.78. GetEdges and GetImage rescale by the min-max range, so an
    ''' overall scale factor does not change their output.
    ''' </summary>
    Public Function MakeGaussNew(ByVal size As Integer) As Matrix

        If size Mod 2 = 0 Then size += 1
        Dim kernel As New Matrix(size, size)

        Dim SigmaX As Double = 1.0
        Dim SigmaY As Double = 1.0
        ' Peak of the 2-D normal density for these sigmas, 1 / (2 Pi), which is about 0.159.
        Dim Sigma As Double = 1 / (2.0 * Math.PI * SigmaX * SigmaY)

        Dim valueCounterY As Integer = 1
        Dim valueCounterX As Integer = 1

        ' Offsets run from -Int(size / 2) to +Int(size / 2), giving -1, 0, 1 for size 3. Size only
        ' sets how far the kernel reaches, not the sigma.
        For t1 As Double = -(Int((size / 2))) To (Int((size / 2)))
            valueCounterX = 1
            For t2 As Double = -(Int((size / 2))) To (Int((size / 2)))
                Dim expo As Double = -0.5 * ((t1 * t1 / (SigmaX * SigmaX)) + (t2 * t2 / (SigmaY * SigmaY)))
                Dim entry As Double = Sigma * Math.Exp(expo)
                kernel(valueCounterX, valueCounterY) = entry

                valueCounterX += 1
            Next t2
            valueCounterY += 1

        Next t1

        Return kernel
    End Function
    ''' <summary>
    ''' amount is the kernel size passed to MakeGaussNew, not a sigma.
    ''' </summary>
    Public Sub BlurGauss(ByVal amount As Integer)
        FoldWithMatrix(MakeGaussNew(amount))
    End Sub
#End Region

#Region "Sobel"
    ''' <summary>
    ''' Inclusive range test that accepts its bounds in either order.
    ''' </summary>
    Function inrange(value As Double, first As Double, second As Double) As Boolean
        Dim min = Math.Min(first, second)
        Dim max = Math.Max(first, second)
        If (value <= max AndAlso value >= min) Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Sobel pass over the active pixels: stores the gradient magnitude in Temp and a quantised
    ''' edge orientation in SobelDirections, then makes Temp the new Working.
    ''' </summary>
    Public Sub DoSobel()
        'Sobel

        For t1 As Integer = MinXActive To MaxXActive
            For t2 As Integer = MinYActive To maxYActive
                If IsActive(t1)(t2) Then

                    ' Horizontal gradient: right column minus left column, with weights 1, 2, 1.
                    ' Any neighbour outside the image or inactive is replaced by the centre value,
                    ' so sx is 0 on a flat patch or at an isolated active pixel.
                    Dim sx As Double = If(t1 > 0 AndAlso t2 > 0 AndAlso IsActive(t1 - 1)(t2 - 1), -Working(t1 - 1)(t2 - 1), -Working(t1)(t2)) + _
                                       If(t1 > 0 AndAlso IsActive(t1 - 1)(t2), -2 * Working(t1 - 1)(t2), -2 * Working(t1)(t2)) + _
                                       If(t1 > 0 AndAlso t2 < ArrayBounds.Height AndAlso IsActive(t1 - 1)(t2 + 1), -Working(t1 - 1)(t2 + 1), -Working(t1)(t2)) + _
                                       If(t1 < ArrayBounds.Width AndAlso t2 > 0 AndAlso IsActive(t1 + 1)(t2 - 1), Working(t1 + 1)(t2 - 1), Working(t1)(t2)) + _
                                       If(t1 < ArrayBounds.Width AndAlso IsActive(t1 + 1)(t2), 2 * Working(t1 + 1)(t2), 2 * Working(t1)(t2)) + _
                                       If(t1 < ArrayBounds.Width AndAlso t2 < ArrayBounds.Height AndAlso IsActive(t1 + 1)(t2 + 1), Working(t1 + 1)(t2 + 1), Working(t1)(t2))
                    ' Vertical gradient: the row above (y - 1) minus the row below, with the same
                    ' substitution; a brighter row above makes sy positive.
                    Dim sy As Double = If(t2 > 0 AndAlso t1 > 0 AndAlso IsActive(t1 - 1)(t2 - 1), Working(t1 - 1)(t2 - 1), Working(t1)(t2)) + _
                                       If(t2 > 0 AndAlso IsActive(t1)(t2 - 1), 2 * Working(t1)(t2 - 1), 2 * Working(t1)(t2)) + _
                                       If(t2 > 0 AndAlso t1 < ArrayBounds.Width AndAlso IsActive(t1 + 1)(t2 - 1), Working(t1 + 1)(t2 - 1), Working(t1)(t2)) + _
                                       If(t2 < ArrayBounds.Height AndAlso t1 > 0 AndAlso IsActive(t1 - 1)(t2 + 1), -Working(t1 - 1)(t2 + 1), -Working(t1)(t2)) + _
                                       If(t2 < ArrayBounds.Height AndAlso IsActive(t1)(t2 + 1), -2 * Working(t1)(t2 + 1), -2 * Working(t1)(t2)) + _
                                       If(t2 < ArrayBounds.Height AndAlso t1 < ArrayBounds.Width AndAlso IsActive(t1 + 1)(t2 + 1), -Working(t1 + 1)(t2 + 1), -Working(t1)(t2))
                    ' Gradient magnitude; for example, sx = 30 and sy = 40 give 50.
                    Temp(t1)(t2) = Math.Sqrt((sx * sx) + (sy * sy))

                    Dim SobelAngleRad As Double = 0.0
                    If sx <> 0 Then
                        ' Atan2 returns -Pi to Pi, so adding Pi maps the angle to 0 to 2 Pi. sx =
                        ' 10, sy = 0 gives 180 degrees, and sx = -10, sy = 0 gives 360.
                        SobelAngleRad = Math.Atan2(sy, sx) + Math.PI
                    Else
                        ' With sx = 0 the angle is set to 90 degrees for any nonzero sy and to 0
                        ' for a flat pixel. 90 and the 270 that Atan2 would give for a positive sy
                        ' fall in the same Horizontal sector.
                        If sx = 0 And sy = 0 Then
                            SobelAngleRad = 0
                        ElseIf sx = 0 And sy <> 0 Then
                            SobelAngleRad = Math.PI / 2
                        Else
                            SobelAngleRad = 0
                        End If
                    End If
                    Dim SobelAngleDeg = SobelAngleRad * (180 / Math.PI)

                    'direction
                    If inrange(SobelAngleDeg, 0, 22.5) OrElse inrange(SobelAngleDeg, 157.5, 202.5) OrElse inrange(SobelAngleDeg, 337.5, 360.1) Then
                        SobelDirections(t1)(t2) = PixelDirection.Vertical
                    ElseIf inrange(SobelAngleDeg, 22.5, 67.5) OrElse inrange(SobelAngleDeg, 202.5, 247.5) Then
                        SobelDirections(t1)(t2) = PixelDirection.TopLeftBottomRight
                    ElseIf inrange(SobelAngleDeg, 67.5, 112.5) OrElse inrange(SobelAngleDeg, 247.5, 292.5) Then
                        SobelDirections(t1)(t2) = PixelDirection.Horizontal
                    ElseIf inrange(SobelAngleDeg, 292.5, 337.5) OrElse inrange(SobelAngleDeg, 112.5, 157.5) Then
                        SobelDirections(t1)(t2) = PixelDirection.TopRightBottomLeft
                    End If

                End If
            Next
        Next

        ' Working now refers to the Temp arrays themselves, not to a copy of them.
        Working = Temp

        HasDoneSobel = True
    End Sub
    ''' <summary>
    ''' Runs smoothing and then Sobel; does nothing before an image has been loaded.
    ''' </summary>
    Public Sub DoEvaluation(ByVal GaussSize As Integer)
        If ImageLoaded Then
            BlurGauss(GaussSize)
            DoSobel()
        End If
    End Sub
    ''' <summary>
    ''' Returns the active pixels whose value, rescaled from the active min-max range to 0 to 255,
    ''' is strictly above thresh. A thresh outside 0 to 255 or missing arrays give an empty list.
    ''' </summary>
    Public Function GetEdges(ByVal thresh As Integer) As List(Of Point)
        Dim l As New List(Of Point)
        If Working Is Nothing OrElse IsActive Is Nothing OrElse thresh < 0 OrElse thresh > 255 Then
            Return l
        End If

        Dim max As Double = Double.NegativeInfinity
        Dim min As Double = Double.PositiveInfinity
        For t1 As Integer = MinXActive To MaxXActive
            For t2 As Integer = MinYActive To maxYActive
                If IsActive(t1)(t2) Then
                    If Working(t1)(t2) < min Then
                        min = Working(t1)(t2)
                    End If
                    If Working(t1)(t2) > max Then
                        max = Working(t1)(t2)
                    End If
                End If
            Next
        Next


        For t1 As Integer = MinXActive To MaxXActive
            For t2 As Integer = MinYActive To maxYActive
                If IsActive(t1)(t2) Then
                    Dim r As Double = Working(t1)(t2)
                    ' Example with min 10, max 110 and thresh 128: a value of 80 maps to 255 / 100
                    ' * 70 = 178.5 and is kept, while 60 maps to 127.5 and is not. When max equals
                    ' min, Infinity times 0 gives NaN, which fails the test, so a flat image
                    ' yields no edges.
                    If (255 / (max - min)) * (r - min) > thresh Then
                        l.Add(New Point(t1, t2))
                    End If
                End If
            Next
        Next
        Return l
    End Function
    ''' <summary>
    ''' Renders the active pixels, rescaled from min-max to 0 to 255, into a new bitmap the size of
    ''' the loaded image. The output is gray before DoSobel and is coloured by direction afterwards.
    ''' </summary>
    Public Function GetImage(ByVal background As Color, ByVal DoFillBackground As Boolean) As Bitmap
        If Not ImageLoaded Then Return Nothing

        ' A new Bitmap starts fully transparent, so without the fill the inactive pixels stay
        ' transparent.
        Dim result As New Bitmap(ArrayBounds.Width + 1, ArrayBounds.Height + 1)

        Dim max As Double = Double.NegativeInfinity
        Dim min As Double = Double.PositiveInfinity
        For t1 As Integer = MinXActive To MaxXActive
            For t2 As Integer = MinYActive To maxYActive
                If IsActive(t1)(t2) Then
                    If Working(t1)(t2) < min Then
                        min = Working(t1)(t2)
                    End If
                    If Working(t1)(t2) > max Then
                        max = Working(t1)(t2)
                    End If
                End If
            Next
        Next

        If DoFillBackground Then
            Using gx As Graphics = Graphics.FromImage(result)
                Using b As New SolidBrush(background)
                    gx.FillRectangle(b, 0, 0, result.Width, result.Height)
                End Using
            End Using
        End If

        For t1 As Integer = MinXActive To MaxXActive
            For t2 As Integer = MinYActive To maxYActive
                If IsActive(t1)(t2) Then
                    Dim r As Double = Working(t1)(t2)
                    ' The max > min guard avoids dividing by zero, and CByte rounds the result,
                    ' which stays within 0 to 255.
                    Dim grayvalue As Byte = If(max > min, CByte(((255 / (max - min)) * (r - min))), CByte(0))
                    If Not HasDoneSobel Then
                        result.SetPixel(t1, t2, Color.FromArgb(grayvalue, grayvalue, grayvalue))
                    Else
                        Dim col As Color
                        ' Colour code: Horizontal is red, Vertical green, TopLeftBottomRight blue
                        ' and TopRightBottomLeft yellow, each at the rescaled brightness.
                        Select Case SobelDirections(t1)(t2)
                            Case PixelDirection.Horizontal
                                col = Color.FromArgb(grayvalue, 0, 0)
                            Case PixelDirection.Vertical
                                col = Color.FromArgb(0, grayvalue, 0)
                            Case PixelDirection.TopLeftBottomRight
                                col = Color.FromArgb(0, 0, grayvalue)
                            Case PixelDirection.TopRightBottomLeft
                                col = Color.FromArgb(grayvalue, grayvalue, 0)
                        End Select
                        result.SetPixel(t1, t2, col)
                    End If
                End If
            Next
        Next
        Return result
    End Function
#End Region

#Region "IDisposable Support"
    Private disposedValue As Boolean ' Dient zur Erkennung redundanter Aufrufe.
    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Releases the large jagged arrays and then forces a garbage collection so that their
        ' memory is reclaimed at once.
        If Not Me.disposedValue Then
            If disposing Then
                If Not IsNothing(Working) Then
                    For t As Integer = 0 To Working.GetUpperBound(0)
                        Working(t) = Nothing
                    Next
                    Working = Nothing
                End If
                If Not IsNothing(Temp) Then
                    For t As Integer = 0 To Temp.GetUpperBound(0)
                        Temp(t) = Nothing
                    Next
                    Temp = Nothing
                End If
                If Not IsNothing(IsActive) Then
                    For t As Integer = 0 To IsActive.GetUpperBound(0)
                        IsActive(t) = Nothing
                    Next
                    IsActive = Nothing
                End If
                If Not IsNothing(SobelDirections) Then
                    For t As Integer = 0 To SobelDirections.GetUpperBound(0)
                        SobelDirections(t) = Nothing
                    Next
                    SobelDirections = Nothing
                End If
                System.GC.Collect()

            End If

        End If
        ' Set on every call, so any later call skips the cleanup.
        Me.disposedValue = True
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        System.GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
''' <summary>
''' Circle with a centre and radius whose setters raise PropertyChanged with the property name, also
''' during construction. Draw outlines it with the given pen width and can mark the centre with
''' ImageTools.DrawPoint.
''' </summary>
Public Class Circle
    Implements System.ComponentModel.INotifyPropertyChanged
    Private _X As Double
    Public Property X() As Double
        Get
            Return _X
        End Get
        Set(ByVal Value As Double)
            _X = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("X"))
        End Set
    End Property
    Private _Y As Double
    Public Property Y() As Double
        Get
            Return _Y
        End Get
        Set(ByVal Value As Double)
            _Y = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Y"))
        End Set
    End Property
    Private _Radius As Double
    Public Property Radius() As Double
        Get
            Return _Radius
        End Get
        Set(ByVal Value As Double)
            _Radius = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Radius"))
        End Set
    End Property
    Public Sub New(ByVal CenterX As Double, ByVal CenterY As Double, ByVal CircleRadius As Double)
        Me.X = CenterX
        Me.Y = CenterY
        Me.Radius = CircleRadius
    End Sub
    Public Sub Draw(ByVal g As Graphics, ByVal col As Color, ByVal width As Integer, ByVal DrawCenter As Boolean)
        Using p As New Pen(col, width)
            ' DrawEllipse takes a bounding box, so its corner is the centre minus the radius and
            ' both of its sides equal the diameter.
            g.DrawEllipse(p, CSng(Me.X - Me.Radius), CSng(Me.Y - Me.Radius), CSng(2 * Me.Radius), CSng(2 * Me.Radius))
            If (DrawCenter) Then
                ImageTools.DrawPoint(g, Me.X, Me.Y, col)
            End If
        End Using
    End Sub
#Region "INotifyPropertyChanged"
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
#End Region

End Class
''' <summary>
''' Rectangle stored as two corner points in any order; its setters raise PropertyChanged with the
''' property name.
''' </summary>
Public Class jwRectangle

    Implements System.ComponentModel.INotifyPropertyChanged
    Private _X1 As Double
    Public Property X1() As Double
        Get
            Return _X1
        End Get
        Set(ByVal Value As Double)
            _X1 = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("X1"))
        End Set
    End Property
    Private _Y1 As Double
    Public Property Y1() As Double
        Get
            Return _Y1
        End Get
        Set(ByVal Value As Double)
            _Y1 = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Y1"))
        End Set
    End Property
    Private _X2 As Double
    Public Property X2() As Double
        Get
            Return _X2
        End Get
        Set(ByVal Value As Double)
            _X2 = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("X2"))
        End Set
    End Property
    Private _Y2 As Double
    Public Property Y2() As Double
        Get
            Return _Y2
        End Get
        Set(ByVal Value As Double)
            _Y2 = Value
            RaiseEvent PropertyChanged(Me, New System.ComponentModel.PropertyChangedEventArgs("Y2"))
        End Set
    End Property

    ''' <summary>
    ''' Turns corners given in any order into top-left plus size, rounding each value with CInt.
    ''' Corners (10.6, 3) and (2.2, 7) give X 2, Y 3, width 8, height 4.
    ''' </summary>
    Private Function GetRectangle(ByVal X1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double) As Rectangle
        Dim w As Double = Math.Abs(X1 - x2)
        Dim h As Double = Math.Abs(y1 - y2)
        Return New Rectangle(CInt(Math.Min(X1, x2)), CInt(Math.Min(y1, y2)), CInt(w), CInt(h))
    End Function
    Public Sub Draw(ByVal g As Graphics, ByVal col As Color, ByVal width As Integer, ByVal DrawEndpoints As Boolean)
        Using p As New Pen(col, width)
            g.DrawRectangle(p, GetRectangle(Me.X1, Me.Y1, Me.X2, Me.Y2))
        End Using
    End Sub
    Public Function ToGDIRectangle() As System.Drawing.RectangleF
        ' Widened from the integer Rectangle, so fractional corners arrive already rounded.
        Return GetRectangle(Me.X1, Me.Y1, Me.X2, Me.Y2)
    End Function
#Region "INotifyPropertyChanged"
    Public Event PropertyChanged As System.ComponentModel.PropertyChangedEventHandler Implements System.ComponentModel.INotifyPropertyChanged.PropertyChanged
#End Region
    Public Sub New(ByVal X1 As Double, ByVal Y1 As Double, ByVal X2 As Double, ByVal Y2 As Double)
        Me.X1 = X1
        Me.Y1 = Y1
        Me.X2 = X2
        Me.Y2 = Y2
    End Sub
End Class
End Namespace
