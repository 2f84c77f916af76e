' Loads a bitmap into a grid of PixelContent records indexed by column and then row, and runs
' staged edge detection over that grid: grayscale, Gaussian blur, Sobel gradients with direction
' bins, and thresholding of the stretched gradient magnitude. A pixel predicate (circle ring,
' rectangle, region or everything) chosen at load time marks the other pixels OOB; those keep
' default fields and stay transparent in rendered bitmaps. CurrentState records the last completed
' stage, and each public step exits, or returns Nothing, until its required earlier stage is
' reached. Calls must therefore run load, MakeGrayScale, BlurGauss, DoSobel, then Threshold. Each
' stage reads one field of the shared ImageInformation records and writes another, and the render
' methods and GetEdgePoints read those fields back out.
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports quasaNia.telnoVan

Namespace ImageProcessing.EdgeDetection
    ''' <summary>
    ''' Per-pixel record that gathers the result of every stage; each stage fills one or more fields
    ''' from fields an earlier stage wrote.
    ''' </summary>
    Public Class PixelContent
        ''' <summary>
        ''' Source colour read from the locked bitmap, always with alpha 255; set only for pixels
        ''' the load predicate accepted.
        ''' </summary>
        Public Farbe As Color
        ''' <summary>
        ''' Weighted luminance from MakeGrayScale, in the range 0 to 255; BlurGauss reads it.
        ''' </summary>
        Public GrayScale As Integer
        ''' <summary>
        ''' Blurred luminance written by BlurGauss and read by every Sobel step.
        ''' </summary>
        Public Gauss As Double
        Public SobelX As Double
        Public SobelY As Double
        ''' <summary>
        ''' Gradient magnitude from DoSobel, the square root of SobelX squared plus SobelY squared.
        ''' </summary>
        Public Sobel As Double
        Public Direction As PixelDirection
        Public IsEdge As Boolean
        ''' <summary>
        ''' Scratch slot for FoldWithMatrix, so that every output is computed from unmodified inputs
        ''' before any result is committed.
        ''' </summary>
        Public Temp As Double
        ''' <summary>
        ''' True when the load predicate rejected the pixel; such records carry no other data and
        ''' stages skip them or substitute the centre pixel.
        ''' </summary>
        Public OOB As Boolean

        ''' <summary>
        ''' Four orientation bins that DoSobel derives from the gradient angle; each bin also covers
        ''' the angle 180 degrees opposite.
        ''' </summary>
        Enum PixelDirection
            Horizontal
            Vertical
            TopLeftBottomRight
            TopRightBottomLeft
        End Enum

    End Class
    Public Class Canny
        Implements IDisposable
        ''' <summary>
        ''' Stages in pipeline order; the guards compare states with &lt;, so this declaration order
        ''' must match the order in which stages run.
        ''' </summary>
        Enum CannyState
            NoPictureLoaded
            PictureLoaded
            GrayScale
            GaussBlur
            Sobel
            NonMaximaSupression
            Thresholding
            Subpixel
        End Enum

        ''' <summary>
        ''' Auto-property that is written through its backing field _CurrentState.
        ''' </summary>
        ReadOnly Property CurrentState As CannyState
        Private _imageloaded As Boolean
        ''' <summary>
        ''' Jagged array indexed as ImageInformation(x)(y): the outer index is the column, the inner
        ''' index is the row.
        ''' </summary>
        Public ImageInformation As PixelContent()()
        ''' <summary>
        ''' Size of the bitmap that was read; every stage and render loop uses it as its bounds.
        ''' </summary>
        Private _InitialImageSize As Size

        Sub New()
            _CurrentState = CannyState.NoPictureLoaded
            _imageloaded = False
            _InitialImageSize = Nothing
        End Sub

        ReadOnly Property ImageLoaded As Boolean
            Get
                Return _imageloaded
            End Get
        End Property

        ''' <summary>
        ''' Returns an empty Size before any load, so the stage loops then run zero times.
        ''' </summary>
        Public ReadOnly Property InitialImageSize As Size
            Get
                If ImageLoaded Then
                    Return _InitialImageSize
                End If
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Gets bytes per pixel by reading the digits that follow the six letters "Format" in the
        ''' enum name, e.g. Format24bppRgb gives 24 and so 3, and Format32bppArgb gives 4;
        ''' Format1bppIndexed rounds 1/8 to 0.
        ''' </summary>
        Private Function getpixelwidth(pf As PixelFormat) As Integer
            Dim zs = pf.ToString
            Dim bd As String = ""
            Dim i As Integer = 6
            Do
                bd += zs(i)
                i += 1
            Loop Until Not IsNumeric(zs(i))
            Return CInt(CInt(bd) / 8)
        End Function
        ''' <summary>
        ''' Shared loader behind the four public LoadColors methods: it normalises the pixel format,
        ''' reads BGR bytes straight from locked memory, and asks the predicate for each pixel
        ''' whether it is kept or marked OOB.
        ''' </summary>
        Private Sub LoadColorsMisc(
            image As Bitmap,
            check As deleCheckPoint,
            args As Object())
            Dim pf = image.PixelFormat
            Dim pw = getpixelwidth(pf)
            Dim OK As Boolean
            ' The byte reads below assume blue, green and red at offsets 0, 1 and 2 of a 3- or
            ' 4-byte pixel, so any other format is first redrawn into a 32bpp ARGB copy.
            If pw = 3 Or pw = 4 Then
                OK = True
            Else
                OK = False
            End If
            Dim BitmapCreated As Boolean = False
            If Not OK Then
                Dim bm1 = New Bitmap(image.Width, image.Height, PixelFormat.Format32bppArgb)
                Using g = Graphics.FromImage(bm1)
                    g.DrawImageUnscaled(image, 0, 0)
                End Using
                image = bm1
                BitmapCreated = True
            End If
            Dim r = New Rectangle(0, 0, image.Width, image.Height)
            Dim bd = image.LockBits(r,
                                Imaging.ImageLockMode.ReadWrite, image.PixelFormat)
            ' Recomputed because the image may now be the 32bpp copy rather than the caller's
            ' bitmap.
            pw = getpixelwidth(bd.PixelFormat)
            Dim ptr = bd.Scan0

            ' Replaces any earlier grid; the outer dimension is the width and each inner array
            ' spans the height.
            ReDim ImageInformation(0 To bd.Width - 1)
            For i As Integer = 0 To image.Width - 1
                ReDim ImageInformation(i)(0 To bd.Height - 1)
                For j As Integer = 0 To image.Height - 1
                    ' The predicate receives the pixel coordinates plus the args array that the
                    ' public wrapper packed for it.
                    If check.Invoke(i, j, args) Then
                        Dim px As New PixelContent
                        ' The byte address is Scan0 + row × Stride + column × bytesPerPixel +
                        ' channel; for pixel (2,1) of a 4-pixel-wide 24bpp image, Stride is 12, so
                        ' the pixel starts at offset 18 and red sits at 20.
                        Dim r1 = Marshal.ReadByte(bd.Scan0 + (j * bd.Stride) + (i * pw) + 2)
                        Dim g1 = Marshal.ReadByte(bd.Scan0 + (j * bd.Stride) + (i * pw) + 1)
                        Dim b1 = Marshal.ReadByte(bd.Scan0 + (j * bd.Stride) + (i * pw) + 0)
                        ' The source alpha byte is never read, so transparent source pixels keep
                        ' their RGB values.
                        Dim col = Color.FromArgb(r1, g1, b1)
                        px.Farbe = col
                        px.OOB = False
                        ImageInformation(i)(j) = px
                    Else
                        Dim px As New PixelContent
                        px.OOB = True
                        ImageInformation(i)(j) = px
                    End If
                Next
            Next
            ' The bits must be unlocked before the temporary copy is disposed.
            image.UnlockBits(bd)
            _InitialImageSize = image.Size
            ' Only the copy made above is disposed; the caller's bitmap is left open.
            If BitmapCreated Then
                image.Dispose()
                image = Nothing
            End If
            ' Loading resets the state to PictureLoaded, so every later stage has to be run again
            ' on the new grid.
            _imageloaded = True
            _CurrentState = CannyState.PictureLoaded
        End Sub

        ''' <summary>
        ''' Cheap bounding-square test that lets isPointInCircle skip the squaring for far points.
        ''' </summary>
        Private Function isInRectangle(centerX As Double, centerY As Double, radius As Double, x As Double, y As Double) As Boolean
            Return x >= (centerX - radius) AndAlso x <= (centerX + radius) AndAlso y >= (centerY - radius) AndAlso y <= (centerY + radius)
        End Function

        ''' <summary>
        ''' Inclusive circle test: for centre (10,10) and radius 5, the point (13,14) gives 9 + 16 =
        ''' 25 ≤ 25 and so counts as inside.
        ''' </summary>
        Public Function isPointInCircle(centerX As Double, centerY As Double, radius As Double, x As Double, y As Double) As Boolean
            If isInRectangle(centerX, centerY, radius, x, y) Then
                Dim dx As Double = centerX - x, dy As Double = centerY - y
                dx *= dx
                dy *= dy
                Dim distanceSquared As Double = dx + dy
                Dim radiusSquared As Double = radius * radius
                Return distanceSquared <= radiusSquared
            End If
            Return False
        End Function

        ''' <summary>
        ''' Accepts a ring: inside the circle of radius Radius + DeltaRadius but not inside the one
        ''' of radius Radius − DeltaRadius, so with 10 and 2 the distances in (8, 12] pass; if the
        ''' inner radius is negative, the inner test never matches and the whole outer disc is kept.
        ''' </summary>
        Private Function CheckInCircle(x As Integer, y As Integer, args As Object()) As Boolean
            ' The args are unboxed to Integer in the order LoadColorsByCircle packs them.
            Dim CircleX, CircleY, Radius, DeltaRadius As Integer
            CircleX = args(0)
            CircleY = args(1)
            Radius = args(2)
            DeltaRadius = args(3)
            Return isPointInCircle(CircleX, CircleY, Radius + DeltaRadius, x, y) AndAlso Not isPointInCircle(CircleX, CircleY, Radius - DeltaRadius, x, y)
        End Function


        Public Sub LoadColorsByCircle(image As Bitmap, CircleX As Integer, CircleY As Integer, Radius As Integer, DeltaRadius As Integer)
            LoadColorsMisc(image, AddressOf CheckInCircle, New Object() {CircleX, CircleY, Radius, DeltaRadius})
        End Sub

        ''' <summary>
        ''' Predicate that keeps every pixel, so no record is marked OOB.
        ''' </summary>
        Private Function CheckAll(x As Integer, y As Integer, args As Object()) As Boolean
            Return True
        End Function
        Public Sub LoadColorsComplete(image As Bitmap)
            LoadColorsMisc(image, AddressOf CheckAll, New Object() {})
        End Sub

        ''' <summary>
        ''' Rectangle.Contains excludes the right and bottom edges, so a mask at (0,0) with size
        ''' 10×10 keeps x and y from 0 to 9.
        ''' </summary>
        Private Function CheckInMask(x As Integer, y As Integer, args As Object()) As Boolean
            Dim Mask As Rectangle = args(0)
            Return Mask.Contains(x, y)
        End Function
        Public Sub LoadColorsByMask(image As Bitmap, Mask As Rectangle)
            LoadColorsMisc(image, AddressOf CheckInMask, New Object() {Mask})
        End Sub

        Private Function CheckInRegion(x As Integer, y As Integer, args As Object()) As Boolean
            Dim Mask As Region = args(0)
            Return Mask.IsVisible(x, y)
        End Function

        Public Sub LoadColorsByRegion(image As Bitmap, Mask As Region)
            LoadColorsMisc(image, AddressOf CheckInRegion, New Object() {Mask})
        End Sub

        ''' <summary>
        ''' Luminance weights 0.3, 0.59 and 0.11 sum to 1, which keeps the result within 0 to 255;
        ''' for RGB (200,100,50) the sum is 124.5, and CInt rounds that half to even, giving 124.
        ''' </summary>
        Public Sub MakeGrayScale()
            If CurrentState < CannyState.PictureLoaded Then Exit Sub
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            .GrayScale = CInt(.Farbe.R * 0.3 + .Farbe.G * 0.59 + .Farbe.B * 0.11)
                        End If
                    End With
                Next
            Next
            _CurrentState = CannyState.GrayScale
        End Sub

        ''' <summary>
        ''' Correlates the kernel with the image, reading each pixel value through SelValue and
        ''' writing it through SetValue; kernel(row, column) is 1-based, with rows mapped to y
        ''' offsets and columns to x offsets.
        ''' </summary>
        Private Sub FoldWithMatrix(kernel As MatrixOperations.Matrix,
                                   SelValue As deleGetPixelValue,
                                   SetValue As deleSetPixelValue)
            ' Even-sized kernels have no centre, so the method returns without writing anything.
            If kernel.Columns Mod 2 = 0 OrElse kernel.Rows Mod 2 = 0 Then Exit Sub
            ' Half-width of the kernel, e.g. 2 for a 5-column kernel.
            Dim kernelwidth As Integer = Int(kernel.Columns / 2)
            Dim kernelheight As Integer = Int(kernel.Rows / 2)
            For x As Integer = 0 To InitialImageSize.Width - 1 'Span
                For y As Integer = 0 To InitialImageSize.Height - 1 'Span
                    If ImageInformation(x)(y).OOB Then Continue For
                    Dim NewValue As Double = 0
                    ' Starts the kernel column index at the first neighbour inside the image: at x
                    ' = 0 with half-width 2 this gives 0 + 2 + 1 = 3, skipping kernel columns 1
                    ' and 2; neighbours outside the image contribute nothing.
                    Dim i As Integer = Math.Max(x - kernelwidth, 0) - (x - kernelwidth) + 1
                    Dim j As Integer = 1
                    Dim px As PixelContent = ImageInformation(x)(y)
                    For col As Integer = Math.Max(x - kernelwidth, 0) To Math.Min(x + kernelwidth, InitialImageSize.Width - 1)
                        ' Same offset for rows, reset for every kernel column.
                        j = Math.Max(y - kernelheight, 0) - (y - kernelheight) + 1
                        For row As Integer = Math.Max(y - kernelheight, 0) To Math.Min(y + kernelheight, InitialImageSize.Height - 1)
                            Dim temp As Double

                            With ImageInformation(col)(row)
                                If Not .OOB Then
                                    temp = SelValue.Invoke(ImageInformation(col)(row))
                                Else
                                    ' An OOB neighbour is replaced by the centre pixel's own
                                    ' value, so masked areas do not pull zeros into the sum.
                                    temp = SelValue.Invoke(px)
                                End If
                            End With

                            NewValue += kernel(j, i) * temp
                            j += 1
                        Next
                        i += 1
                    Next
                    ' The result is parked in Temp so later pixels in this pass still read
                    ' unmodified inputs when the getter and setter target the same field.
                    ImageInformation(x)(y).Temp = NewValue
                Next
            Next
            ' Commit pass; it also runs over OOB records, writing their Temp, which the first pass
            ' never sets.
            For x As Integer = 0 To InitialImageSize.Width - 1 'Span
                For y As Integer = 0 To InitialImageSize.Height - 1 'Span
                    SetValue.Invoke(ImageInformation(x)(y), ImageInformation(x)(y).Temp)
                Next
            Next
        End Sub

        ''' <summary>
        ''' Load predicate signature; args is passed through unchanged from the public loader.
        ''' </summary>
        Private Delegate Function deleCheckPoint(x As Integer, y As Integer, args As Object()) As Boolean
        ''' <summary>
        ''' The getter/setter pair lets FoldWithMatrix read one stage field and write another
        ''' without knowing either.
        ''' </summary>
        Private Delegate Function deleGetPixelValue(pv As PixelContent) As Double
        Private Delegate Sub deleSetPixelValue(pv As PixelContent, NewValue As Double)

        Private Function GetGrayscale(pv As PixelContent) As Double
            Return CDbl(pv.GrayScale)
        End Function
        Private Function GetGauss(pv As PixelContent) As Double
            Return pv.Gauss
        End Function

        Private Function GetSobelX(pv As PixelContent) As Double
            Return pv.SobelX
        End Function
        Private Function GetSobelY(pv As PixelContent) As Double
            Return pv.SobelY
        End Function

        Private Function GetSobel(pv As PixelContent) As Double
            Return pv.Sobel
        End Function

        Private Sub SetGrayscale(pv As PixelContent, NewValue As Double)
            pv.GrayScale = CInt(NewValue)
        End Sub

        Private Sub SetGauss(pv As PixelContent, NewValue As Double)
            pv.Gauss = NewValue
        End Sub

        Private Sub SetSobelX(pv As PixelContent, NewValue As Double)
            pv.SobelX = NewValue
        End Sub
        Private Sub SetSobelY(pv As PixelContent, NewValue As Double)
            pv.SobelY = NewValue
        End Sub

        Private Sub SetSobel(pv As PixelContent, NewValue As Double)
            pv.Sobel = NewValue
        End Sub
        ''' <summary>
        ''' Builds a size × size sampled Gaussian with sigma 1 and the factor 1/(2π), not rescaled
        ''' to sum 1: a 3×3 kernel sums to about 0.78, so blurred values shrink by that factor, and
        ''' the sum nears 1 as size grows.
        ''' </summary>
        Public Function MakeGaussNew(ByVal size As Integer) As MatrixOperations.Matrix
            ' An even size grows by one, e.g. 4 becomes a 5×5 kernel spanning offsets −2 to 2.
            If size Mod 2 = 0 Then size += 1
            Dim VertSize = size
            Dim HorSize = size
            Dim retval = New MatrixOperations.Matrix(size, size)

            Dim sigmax As Double = 1
            Dim sigmay As Double = 1
            Dim normalisation As Double
            normalisation = 1 / (2 * Math.PI * sigmax * sigmay)
            Dim i, j As Integer
            i = 1
            j = 1
            ' The kernel is square and both sigmas are equal, so the values are symmetric and
            ' swapping i and j in retval(j, i) gives the same matrix.
            For y As Double = -Int(HorSize / 2) To Int(HorSize / 2)
                j = 1
                For x As Double = -Int(VertSize / 2) To Int(VertSize / 2)
                    Dim exponent As Double
                    exponent = Math.Exp(-0.5 * (((y * y) / (sigmax * sigmax)) + ((x * x) / (sigmay * sigmay))))
                    Dim Value As Double
                    Value = normalisation * exponent
                    retval(j, i) = Value
                    j += 1
                Next
                i += 1
            Next
            Return retval
        End Function

        ''' <summary>
        ''' amount is the kernel size passed to MakeGaussNew; it reads GrayScale and writes Gauss.
        ''' </summary>
        Public Sub BlurGauss(amount As Integer)
            If CurrentState < CannyState.GrayScale Then Exit Sub
            Dim KernelX = MakeGaussNew(amount)

            FoldWithMatrix(KernelX, AddressOf GetGrayscale, AddressOf SetGauss)


            _CurrentState = CannyState.GaussBlur
        End Sub
        ''' <summary>
        ''' Column 1 holds −1, −2, −1 and column 3 holds 1, 2, 1, so SobelX becomes the right
        ''' neighbours minus the left ones; this does not advance CurrentState, and DoSobel later
        ''' overwrites SobelX.
        ''' </summary>
        Public Sub DoSobelX()
            If CurrentState < CannyState.GaussBlur Then Exit Sub
            Dim KernelX As New MatrixOperations.Matrix(3, 3)
            KernelX(1, 1) = -1 : KernelX(2, 1) = -2 : KernelX(3, 1) = -1
            KernelX(1, 3) = 1 : KernelX(2, 3) = 2 : KernelX(3, 3) = 1
            FoldWithMatrix(KernelX, AddressOf GetGauss, AddressOf SetSobelX)
        End Sub
        ''' <summary>
        ''' Row 1 holds positive weights and row 3 negative ones, so SobelY is the upper neighbours
        ''' minus the lower ones, the same sign as in DoSobel.
        ''' </summary>
        Public Sub DoSobelY()
            If CurrentState < CannyState.GaussBlur Then Exit Sub
            Dim KernelY As New MatrixOperations.Matrix(3, 3)
            KernelY(3, 1) = -1 : KernelY(3, 2) = -2 : KernelY(3, 3) = -1
            KernelY(1, 1) = 1 : KernelY(1, 2) = 2 : KernelY(1, 3) = 1
            FoldWithMatrix(KernelY, AddressOf GetGauss, AddressOf SetSobelY)
        End Sub
        ''' <summary>
        ''' Inclusive on both ends and independent of argument order, so a boundary angle such as
        ''' 22.5 matches two bins and the first test in DoSobel wins.
        ''' </summary>
        Function inrange(ByVal value As Double, first As Double, second As Double) As Boolean
            Dim max, min As Double
            max = Math.Max(first, second)
            min = Math.Min(first, second)
            If value <= max AndAlso value >= min Then
                Return True
            End If
            Return False

        End Function
        ''' <summary>
        ''' Computes the 3×3 Sobel directly, with neighbours that are outside the image or OOB
        ''' replaced by the centre's Gauss; e.g. left column 10 and right column 30 give sobelX =
        ''' −40 + 120 = 80 and sobelY = 0.
        ''' </summary>
        Public Sub DoSobel()
            If CurrentState < CannyState.GaussBlur Then Exit Sub

            For i As Integer = 0 To InitialImageSize.Width - 1 'Span
                For j As Integer = 0 To InitialImageSize.Height - 1 'Span
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            Dim sobelX As Double
                            Dim sobelY As Double
                            sobelX = (If(i > 0 AndAlso j > 0 AndAlso Not ImageInformation(i - 1)(j - 1).OOB, -ImageInformation(i - 1)(j - 1).Gauss, -.Gauss)) +
                            (If(i > 0 AndAlso Not ImageInformation(i - 1)(j).OOB, -2 * ImageInformation(i - 1)(j).Gauss, -2 * .Gauss)) +
                            (If(i > 0 AndAlso j < InitialImageSize.Height - 1 AndAlso Not ImageInformation(i - 1)(j + 1).OOB, -ImageInformation(i - 1)(j + 1).Gauss, -.Gauss)) +
                            (If(i < InitialImageSize.Width - 1 AndAlso j > 0 AndAlso Not ImageInformation(i + 1)(j - 1).OOB, ImageInformation(i + 1)(j - 1).Gauss, .Gauss)) +
                            (If(i < InitialImageSize.Width - 1 AndAlso Not ImageInformation(i + 1)(j).OOB, 2 * ImageInformation(i + 1)(j).Gauss, 2 * .Gauss)) +
                            (If(i < InitialImageSize.Width - 1 AndAlso j < InitialImageSize.Height - 1 AndAlso Not ImageInformation(i + 1)(j + 1).OOB, ImageInformation(i + 1)(j + 1).Gauss, .Gauss))
                            'Sobel Y!
                            sobelY = (If(j > 0 AndAlso i > 0 AndAlso Not ImageInformation(i - 1)(j - 1).OOB, ImageInformation(i - 1)(j - 1).Gauss, .Gauss)) +
                                (If(j > 0 AndAlso Not ImageInformation(i)(j - 1).OOB, 2 * ImageInformation(i)(j - 1).Gauss, 2 * .Gauss)) +
                                (If(j > 0 AndAlso i < InitialImageSize.Width - 1 AndAlso Not ImageInformation(i + 1)(j - 1).OOB, ImageInformation(i + 1)(j - 1).Gauss, .Gauss)) +
                                (If(j < InitialImageSize.Height - 1 AndAlso i > 0 AndAlso Not ImageInformation(i - 1)(j + 1).OOB, -ImageInformation(i - 1)(j + 1).Gauss, -.Gauss)) +
                                (If(j < InitialImageSize.Height - 1 AndAlso Not ImageInformation(i)(j + 1).OOB, -2 * ImageInformation(i)(j + 1).Gauss, -2 * .Gauss)) +
                                (If(j < InitialImageSize.Height - 1 AndAlso i < InitialImageSize.Width - 1 AndAlso Not ImageInformation(i + 1)(j + 1).OOB, -ImageInformation(i + 1)(j + 1).Gauss, -.Gauss))

                            .SobelX = sobelX
                            .SobelY = sobelY
                            'magnitude is the root of the summed squares
                            .Sobel = Math.Sqrt((sobelX * sobelX) + (sobelY * sobelY))

                            Dim angle As Double
                            ' Atan2 returns −π to π, and adding π maps it to 0 to 2π, the opposite
                            ' direction; bins pair opposite angles, so the bin is unchanged. For
                            ' the example above, atan2(0, 80) + π = 180°, which falls in the
                            ' Vertical bin.
                            If sobelX <> 0.0 Then
                                angle = Math.Atan2(sobelY, sobelX) + Math.PI 'add pi to range angle from 0 to 2 pi 
                            ElseIf sobelX = 0.0 And sobelY = 0.0 Then
                                angle = 0.0
                            ElseIf sobelX = 0.0 And sobelY <> 0.0 Then
                                angle = Math.PI / 2.0
                            Else
                                angle = 0.0
                            End If

                            angle *= 180 / Math.PI
                            ' The 360.1 upper bound makes an angle of exactly 360 fall in this bin
                            ' too.
                            If inrange(angle, 0, 22.5) OrElse inrange(angle, 157.5, 202.5) OrElse
                        inrange(angle, 337.5, 360.1) Then
                                .Direction = PixelContent.PixelDirection.Vertical
                            ElseIf inrange(angle, 22.5, 67.5) OrElse inrange(angle, 202.5, 247.5) Then
                                .Direction = PixelContent.PixelDirection.TopLeftBottomRight
                            ElseIf inrange(angle, 67.5, 112.5) OrElse inrange(angle, 247.5, 292.5) Then
                                .Direction = PixelContent.PixelDirection.Horizontal
                            ElseIf inrange(angle, 292.5, 337.5) OrElse inrange(angle, 112.5, 157.5) Then
                                .Direction = PixelContent.PixelDirection.TopRightBottomLeft
                            End If
                        End If
                    End With
                Next
            Next
            _CurrentState = CannyState.Sobel
        End Sub
        ''' <summary>
        ''' Copies GrayScale straight into all three channels; OOB pixels are never set and stay
        ''' transparent in the new ARGB bitmap.
        ''' </summary>
        Public Function RenderImageFromGrayScale() As Bitmap
            If Not ImageLoaded Then Return Nothing
            If CurrentState < CannyState.GrayScale Then Return Nothing
            Dim bm As New Bitmap(InitialImageSize.Width, InitialImageSize.Height)
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            Dim grayChannel As Integer = .GrayScale
                            Dim col As Color = Color.FromArgb(grayChannel, grayChannel, grayChannel)
                            bm.SetPixel(i, j, col)
                        End If
                    End With
                Next
            Next
            Return bm
        End Function

        ''' <summary>
        ''' Stretches SobelX linearly from its in-bounds min and max onto 0 to 255; the guard needs
        ''' only the GrayScale stage, so before any Sobel pass every value is 0 and the render is
        ''' black.
        ''' </summary>
        Public Function RenderImageFromSobelX() As Bitmap
            If Not ImageLoaded Then Return Nothing
            If CurrentState < CannyState.GrayScale Then Return Nothing
            Dim MaxValue As Double = Double.NegativeInfinity
            Dim MinValue As Double = Double.PositiveInfinity
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            If .SobelX < MinValue Then MinValue = .SobelX
                            If .SobelX > MaxValue Then MaxValue = .SobelX
                        End If
                    End With

                Next
            Next
            Dim bm As New Bitmap(InitialImageSize.Width, InitialImageSize.Height)
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            Dim value As Double = .SobelX
                            Dim grayChannel As Double
                            ' With min −80 and max 80, a value of 0 gives 255/160 × 80 = 127.5,
                            ' which CInt rounds to 128; if all values are equal, every pixel
                            ' becomes 0.
                            grayChannel = If(MaxValue > MinValue, (255.0 / (MaxValue - MinValue)) * (value - MinValue), 0.0)
                            Dim col As Color = Color.FromArgb(CInt(grayChannel), CInt(grayChannel), CInt(grayChannel))
                            bm.SetPixel(i, j, col)
                        End If
                    End With
                Next
            Next
            Return bm
        End Function
        ''' <summary>
        ''' Same min-max stretch as RenderImageFromSobelX, applied to SobelY.
        ''' </summary>
        Public Function RenderImageFromSobelY() As Bitmap
            If Not ImageLoaded Then Return Nothing
            If CurrentState < CannyState.GrayScale Then Return Nothing
            Dim MaxValue As Double = Double.NegativeInfinity
            Dim MinValue As Double = Double.PositiveInfinity
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            If .SobelY < MinValue Then MinValue = .SobelY
                            If .SobelY > MaxValue Then MaxValue = .SobelY
                        End If
                    End With

                Next
            Next
            Dim bm As New Bitmap(InitialImageSize.Width, InitialImageSize.Height)
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            Dim value As Double = .SobelY
                            Dim grayChannel As Double
                            grayChannel = If(MaxValue > MinValue, (255.0 / (MaxValue - MinValue)) * (value - MinValue), 0.0)
                            Dim col As Color = Color.FromArgb(CInt(grayChannel), CInt(grayChannel), CInt(grayChannel))
                            bm.SetPixel(i, j, col)
                        End If
                    End With
                Next
            Next
            Return bm
        End Function
        ''' <summary>
        ''' Stretches the magnitude like the other Sobel renders; with DoColorCode the brightness
        ''' goes into a per-direction colour: red for Horizontal, green for Vertical, blue for
        ''' TopLeftBottomRight and yellow for TopRightBottomLeft.
        ''' </summary>
        Public Function RenderImageFromSobel(DoColorCode As Boolean) As Bitmap
            If Not ImageLoaded Then Return Nothing
            If CurrentState < CannyState.Sobel Then Return Nothing
            Dim MaxValue As Double = Double.NegativeInfinity
            Dim MinValue As Double = Double.PositiveInfinity
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            If .Sobel < MinValue Then MinValue = .Sobel
                            If .Sobel > MaxValue Then MaxValue = .Sobel
                        End If
                    End With

                Next
            Next
            Dim bm As New Bitmap(InitialImageSize.Width, InitialImageSize.Height)
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            Dim value As Double = .Sobel
                            Dim grayChannel As Double
                            grayChannel = If(MaxValue > MinValue, (255.0 / (MaxValue - MinValue)) * (value - MinValue), 0.0)
                            Dim col As Color = Color.FromArgb(CInt(grayChannel), CInt(grayChannel), CInt(grayChannel))
                            If DoColorCode Then
                                Select Case .Direction
                                    Case PixelContent.PixelDirection.Horizontal
                                        col = Color.FromArgb(CInt(grayChannel), 0, 0)
                                    Case PixelContent.PixelDirection.Vertical
                                        col = Color.FromArgb(0, CInt(grayChannel), 0)
                                    Case PixelContent.PixelDirection.TopLeftBottomRight
                                        col = Color.FromArgb(0, 0, CInt(grayChannel))
                                    Case PixelContent.PixelDirection.TopRightBottomLeft
                                        col = Color.FromArgb(CInt(grayChannel), CInt(grayChannel), 0)
                                End Select
                            End If
                            bm.SetPixel(i, j, col)
                        End If
                    End With
                Next
            Next
            Return bm
        End Function
        ''' <summary>
        ''' Only edge pixels are drawn, in the given colour; all others stay transparent.
        ''' </summary>
        Public Function RenderImageFromEdgeInfo(col As Color) As Bitmap
            If Not ImageLoaded Then Return Nothing
            If CurrentState < CannyState.Thresholding Then Return Nothing
            Dim bm As New Bitmap(InitialImageSize.Width, InitialImageSize.Height)
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If .IsEdge Then
                            bm.SetPixel(i, j, col)
                        End If
                    End With
                Next
            Next
            Return bm
        End Function

        ''' <summary>
        ''' Points come out column by column, with x in the outer loop; before thresholding the
        ''' method returns Nothing rather than an empty list.
        ''' </summary>
        Public Function GetEdgePoints() As List(Of Point)
            If Not ImageLoaded Then Return Nothing
            If CurrentState < CannyState.Thresholding Then Return Nothing
            Dim retval As New List(Of Point)
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If .IsEdge Then
                            retval.Add(New Point(i, j))
                        End If
                    End With
                Next
            Next
            Return retval
        End Function

        ''' <summary>
        ''' Compares the magnitude after the same 0 to 255 stretch that RenderImageFromSobel uses,
        ''' so a threshold picked from that render matches; a thresh outside 0 to 255 returns
        ''' without touching IsEdge or the state.
        ''' </summary>
        Public Sub Threshold(thresh As Integer)
            If CurrentState < CannyState.Sobel Then Return
            If thresh < 0 OrElse thresh > 255 Then Return
            Dim MaxValue As Double = Double.NegativeInfinity
            Dim MinValue As Double = Double.PositiveInfinity
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If Not .OOB Then
                            If .Sobel < MinValue Then MinValue = .Sobel
                            If .Sobel > MaxValue Then MaxValue = .Sobel
                        End If
                    End With
                Next
            Next
            For i As Integer = 0 To InitialImageSize.Width - 1
                For j As Integer = 0 To InitialImageSize.Height - 1
                    With ImageInformation(i)(j)
                        If .OOB Then
                            .IsEdge = False
                            Continue For
                        End If
                        Dim value As Double = .Sobel
                        Dim grayChannel As Double
                        ' With min 0, max 200 and thresh 100, a Sobel value of 80 maps to 102 and
                        ' becomes an edge, while 78 maps to 99.45 and does not; if every magnitude
                        ' is equal, this yields infinity times zero, NaN, and no pixel passes.
                        grayChannel = (255.0 / (MaxValue - MinValue)) * (value - MinValue)
                        ' The comparison is strict, so thresh 255 marks no edges.
                        If grayChannel > thresh Then .IsEdge = True Else .IsEdge = False
                    End With
                Next
            Next
            _CurrentState = CannyState.Thresholding
        End Sub
        Private disposedValue As Boolean
        ''' <summary>
        ''' On explicit disposal, clears every grid entry and then forces a collection; the arrays,
        ''' CurrentState and ImageLoaded keep their values.
        ''' </summary>
        Protected Overridable Sub Dispose(disposing As Boolean)
            If Not disposedValue Then
                If disposing Then
                    If Me.ImageInformation IsNot Nothing Then
                        ' GetUpperBound(0) on the jagged outer array gives the last column, and on
                        ' each inner array the last row.
                        For i As Integer = 0 To Me.ImageInformation.GetUpperBound(0)
                            If Me.ImageInformation(i) IsNot Nothing Then
                                For j As Integer = 0 To Me.ImageInformation(i).GetUpperBound(0)
                                    Me.ImageInformation(i)(j) = Nothing
                                Next
                            End If
                        Next
                    End If
                    GC.Collect()
                End If
            End If
            disposedValue = True
        End Sub

        ''' <summary>
        ''' Public entry point; SuppressFinalize tells the runtime that no finalization is needed
        ''' for this object.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub
    End Class

End Namespace
