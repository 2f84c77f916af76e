Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports SvgNet.SvgGdi
Imports prilarix.Tools
Imports prilarix.Tools.GeneralTools
Imports prilarix.Tools.StyledTextRenderer

''' <summary>
''' One axis of the chart. Converts between axis values and pixels relative to the plot area
''' (Y grows downward), computes the ticks and paints the axis line, ticks, labels, gridlines,
''' origin line and title. A ShowLogarithmic axis holds decades: its values are exponents and its
''' labels read as powers of ten.
''' </summary>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public MustInherit Class Axis

    Public Enum enumAxisLocation
        Primary
        Secondary
    End Enum

    Public Enum TickCalculationModes
        NumberOfTicks
        TickDistance
    End Enum

    Public Enum enumTickDirection
        Outward = 0
        Inward = 1
    End Enum

    ''' <summary>Size of the plot area at the last layout; the conversions work in it.</summary>
    Friend PlotSize As New Size(100, 100)

    Public Sub New()
        Minimum = 0
        Maximum = 1
    End Sub

#Region "Properties"
    Public Property Minimum As Double
    Public Property Maximum As Double
    ''' <summary>Smallest span Maximum - Minimum that zooming may reach (0 = no limit).</summary>
    Public Property MinimumValueDistance As Double

    Public Property Title As String = ""
    Public Property DoOverrideTitle As Boolean
    Public Property OverrideTitle As String = ""
    Public Property TitleFont As Font = New Font("Arial", 10)
    Public Property TitleColor As Color = Color.Black
    Public Property TitleDistance As Integer = 40
    Public Property AutoPositionTitle As Boolean = True
    Public Property AutoPositionTitleDistance As Integer = 2

    Public Property LabelFont As Font = New Font("Arial", 9)
    Public Property LabelColor As Color = Color.Black
    Public Property AxisNumberStyle As NumberFormatStyles = NumberFormatStyles.Exponential
    Public Property LabelFormat As String = ""
    Public Property DivideByFactor As Double = 1
    Public Property DrawTickLabels As Boolean = True
    Public Property FirstAndLastTickTextOnly As Boolean
    Public Property TextRenderinghint As Drawing.Text.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAlias

    Public Property TickCalculationMode As TickCalculationModes = TickCalculationModes.NumberOfTicks
    Public Property nTicks As Integer = 5
    Public Property nMinorTicks As Integer = 4
    Public Property TickDistance As Double = 1
    Public Property TickDistanceStart As Double = 0
    Public Property UseExactSteps As Boolean
    Public Property DrawTicks As Boolean = True
    Public Property TickDirection As enumTickDirection = enumTickDirection.Outward
    Public Property TickWidth As Single = 5

    Public Property AxisColor As Color = Color.Black
    Public Property GridlineColor As Color = Color.LightGray
    Public Property OriginColor As Color = Color.Gray
    Public Property GridlineStyle As DashStyle = DashStyle.Dash
    Public Property OriginLineStyle As DashStyle = DashStyle.Solid
    Public Property GridlineThickness As Single = 1
    Public Property OriginLineThickness As Single = 1
    Public Property ShowGridlines As Boolean = True
    Public Property ShowOrigin As Boolean = True
    Public Property DrawAsArrow As Boolean
    Public Property ShowLogarithmic As Boolean
    Public Property AxisLocation As enumAxisLocation = enumAxisLocation.Primary
#End Region

#Region "Conversion"
    ''' <summary>Number of pixels the axis spans.</summary>
    Protected MustOverride ReadOnly Property PixelLength As Integer

    Public MustOverride Function ValueToPixelPosition(v As Double) As Single
    Public MustOverride Function PixelPositionToValue(px As Double) As Double

    Public Function ValueDistanceToPixelDistance(d As Double) As Single
        Return CSng(d / (Maximum - Minimum) * PixelLength)
    End Function

    Public Function PixelDistanceToValueDistance(d As Double) As Double
        Return d * (Maximum - Minimum) / PixelLength
    End Function
#End Region

#Region "Ticks and labels"
    ''' <summary>
    ''' Major and minor tick values inside Minimum..Maximum and the major step.
    ''' </summary>
    Friend Function GetTicks(ByRef major As List(Of Double), ByRef minor As List(Of Double)) As Double
        major = New List(Of Double)
        minor = New List(Of Double)
        Dim span = Maximum - Minimum
        If Not jwGraphControl.IsOK(span) OrElse span <= 0 Then Return 0

        Dim stepSize As Double
        Dim start As Double
        If TickCalculationMode = TickCalculationModes.TickDistance AndAlso TickDistance > 0 Then
            stepSize = TickDistance
            start = TickDistanceStart + Math.Ceiling((Minimum - TickDistanceStart) / stepSize - 0.000000001) * stepSize
        ElseIf UseExactSteps Then
            stepSize = span / Math.Max(1, nTicks)
            start = Minimum
        Else
            stepSize = NiceStep(span / Math.Max(1, nTicks))
            If ShowLogarithmic Then stepSize = Math.Max(1, Math.Round(stepSize))
            start = Math.Ceiling(Minimum / stepSize - 0.000000001) * stepSize
        End If
        If span / stepSize > 1000 Then Return 0

        Dim eps = stepSize * 0.000000001
        Dim i As Integer = 0
        Do
            Dim v = start + i * stepSize
            If v > Maximum + eps Then Exit Do
            If Math.Abs(v) < eps Then v = 0
            major.Add(v)
            i += 1
        Loop

        ' Minor ticks: on a decade axis at log10(2..9), otherwise nMinorTicks between majors.
        For k = -1 To major.Count - 1
            Dim baseV = If(k < 0, start - stepSize, major(k))
            If ShowLogarithmic AndAlso stepSize = 1 Then
                For m = 2 To 9
                    Dim v = baseV + Math.Log10(m)
                    If v >= Minimum AndAlso v <= Maximum Then minor.Add(v)
                Next
            ElseIf nMinorTicks > 0 Then
                For m = 1 To nMinorTicks
                    Dim v = baseV + m * stepSize / (nMinorTicks + 1)
                    If v >= Minimum AndAlso v <= Maximum Then minor.Add(v)
                Next
            End If
        Next
        Return stepSize
    End Function

    ''' <summary>1, 2 or 5 times a power of ten, at least raw.</summary>
    Friend Shared Function NiceStep(raw As Double) As Double
        Dim p = Math.Pow(10, Math.Floor(Math.Log10(raw)))
        Dim f = raw / p * (1 - 0.000000001)
        If f <= 1 Then Return p
        If f <= 2 Then Return 2 * p
        If f <= 5 Then Return 5 * p
        Return 10 * p
    End Function

    ''' <summary>
    ''' The label of a tick as styled text: divided by DivideByFactor, in AxisNumberStyle, and as
    ''' a power of ten on a decade axis. LabelFormat "shortprecN" limits plain labels to N
    ''' decimals (longer ones switch to the exponent form); any other LabelFormat is a .NET format.
    ''' </summary>
    Friend Function FormatTickLabel(v As Double, stepSize As Double) As String
        If ShowLogarithmic Then Return "10" & TextStyledRenderer.UpperTag & "(" & FormatPlain(v, stepSize) & ")"
        Dim f = If(DivideByFactor = 0, 1, DivideByFactor)
        v /= f
        stepSize /= Math.Abs(f)
        If v = 0 Then Return "0"
        Dim exp = CInt(Math.Floor(Math.Log10(Math.Abs(v))))
        Select Case AxisNumberStyle
            Case NumberFormatStyles.Scientific
                If exp = 0 Then Return FormatPlain(v, stepSize)
                Return FormatPlain(v / Math.Pow(10, exp), stepSize / Math.Pow(10, exp)) & "·10" & TextStyledRenderer.UpperTag & "(" & exp & ")"
            Case NumberFormatStyles.Suffix
                Dim e3 = CInt(Math.Floor(exp / 3.0)) * 3
                e3 = Math.Max(-15, Math.Min(12, e3))
                Dim suffixes = "fpnµm kMGT"
                Dim suffix = If(e3 = 0, "", suffixes((e3 + 15) \ 3).ToString())
                Return FormatPlain(v / Math.Pow(10, e3), stepSize / Math.Pow(10, e3)) & suffix
            Case Else
                If exp >= 5 OrElse exp < -3 Then Return v.ToString("0.###E+0", Globalization.CultureInfo.CurrentCulture)
                Return FormatPlain(v, stepSize)
        End Select
    End Function

    Private Function FormatPlain(v As Double, stepSize As Double) As String
        ' The fewest decimals that show the step exactly, e.g. 2 for 0.25 and 1 for 2.5.
        Dim decimals = 0
        While decimals < 12 AndAlso stepSize > 0 AndAlso Math.Abs(Math.Round(stepSize, decimals) - stepSize) > stepSize * 0.000001
            decimals += 1
        End While
        If Not String.IsNullOrEmpty(LabelFormat) Then
            If LabelFormat.StartsWith("shortprec", StringComparison.OrdinalIgnoreCase) Then
                Dim n As Integer
                If Integer.TryParse(LabelFormat.Substring(9), n) AndAlso decimals > n Then
                    Return v.ToString("0." & New String("#"c, Math.Max(1, n)) & "E+0")
                End If
            Else
                Return v.ToString(LabelFormat)
            End If
        End If
        Return Math.Round(v, decimals).ToString("F" & decimals)
    End Function
#End Region

#Region "Painting"
    ''' <summary>Which side of the plot the axis sits on: 0 bottom, 1 left, 2 right.</summary>
    Friend MustOverride ReadOnly Property Side As Integer

    ''' <summary>Point at a along the axis and o pixels outward from the plot edge.</summary>
    Private Function AxisPoint(plot As Rectangle, a As Single, o As Single) As PointF
        Select Case Side
            Case 0 : Return New PointF(plot.Left + a, plot.Bottom + o)
            Case 1 : Return New PointF(plot.Left - o, plot.Top + a)
            Case Else : Return New PointF(plot.Right + o, plot.Top + a)
        End Select
    End Function

    Friend ReadOnly Property DisplayTitle As String
        Get
            Return If(DoOverrideTitle, OverrideTitle, Title)
        End Get
    End Property

    ''' <summary>Gridlines and origin line inside the plot area (drawn before the series).</summary>
    Friend Sub PaintGrid(g As IGraphics, plot As Rectangle, scale As Single)
        Dim major As List(Of Double) = Nothing, minor As List(Of Double) = Nothing
        GetTicks(major, minor)
        Dim length = If(Side = 0, plot.Height, plot.Width)
        If ShowGridlines Then
            Using p As New Pen(GridlineColor, GridlineThickness * scale) With {.DashStyle = GridlineStyle}
                For Each v In major
                    Dim a = ValueToPixelPosition(v)
                    Dim p1 = AxisPoint(plot, a, 0)
                    Dim p2 = AxisPoint(plot, a, -length)
                    g.DrawLine(p, p1, p2)
                Next
            End Using
        End If
        If ShowOrigin AndAlso Minimum < 0 AndAlso Maximum > 0 AndAlso Not ShowLogarithmic Then
            Using p As New Pen(OriginColor, OriginLineThickness * scale) With {.DashStyle = OriginLineStyle}
                Dim a = ValueToPixelPosition(0)
                g.DrawLine(p, AxisPoint(plot, a, 0), AxisPoint(plot, a, -length))
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Axis line, ticks, labels and title. Returns the space the axis takes outside the plot
    ''' (measuring only when paint is False).
    ''' </summary>
    Friend Function PaintAxis(g As IGraphics, plot As Rectangle, scale As Single, graph As jwGraphControl, active As Boolean, paint As Boolean) As Single
        Dim major As List(Of Double) = Nothing, minor As List(Of Double) = Nothing
        Dim stepSize = GetTicks(major, minor)
        Dim lineColor = If(active, AxisColor, graph.DisabledColor)
        Dim tickLen = TickWidth * scale
        Dim outward = (TickDirection = enumTickDirection.Outward)
        Dim gap = 3 * scale
        Dim labelOffset As Single = If(DrawTicks AndAlso outward, tickLen, 0) + gap
        Dim renderer As New TextStyledRenderer With {.TextRenderingHint = TextRenderinghint}

        If paint Then
            Using p As New Pen(lineColor, Math.Max(1, graph.AxisThickness) * scale)
                Dim axisLen = If(Side = 0, plot.Width, plot.Height)
                Dim startA As Single = If(Side = 0, 0, axisLen)
                Dim endA As Single = If(Side = 0, axisLen, 0)
                g.DrawLine(p, AxisPoint(plot, startA, 0), AxisPoint(plot, endA, 0))
                If DrawAsArrow Then
                    Dim dirA = If(Side = 0, 1, -1)
                    Dim tip = AxisPoint(plot, endA + dirA * 8 * scale, 0)
                    Dim b1 = AxisPoint(plot, endA, 4 * scale)
                    Dim b2 = AxisPoint(plot, endA, -4 * scale)
                    g.DrawLine(p, AxisPoint(plot, endA, 0), tip)
                    Using br As New SolidBrush(lineColor)
                        g.FillPolygon(br, {tip, b1, b2})
                    End Using
                End If
                If DrawTicks AndAlso active Then
                    Dim sign = If(outward, 1, -1)
                    For Each v In major
                        Dim a = ValueToPixelPosition(v)
                        g.DrawLine(p, AxisPoint(plot, a, 0), AxisPoint(plot, a, sign * tickLen))
                    Next
                    Using pm As New Pen(lineColor, Math.Max(1, graph.AxisThickness / 2) * scale)
                        For Each v In minor
                            Dim a = ValueToPixelPosition(v)
                            g.DrawLine(pm, AxisPoint(plot, a, 0), AxisPoint(plot, a, sign * tickLen / 2))
                        Next
                    End Using
                End If
            End Using
        End If

        ' Tick labels
        Dim extent As Single = 0
        If DrawTickLabels AndAlso active Then
            renderer.TextColor = LabelColor
            Using f = graph.ScaleFont(LabelFont)
                For i = 0 To major.Count - 1
                    If FirstAndLastTickTextOnly AndAlso i > 0 AndAlso i < major.Count - 1 Then Continue For
                    Dim text = FormatTickLabel(major(i), stepSize)
                    Dim b = renderer.MeasureStringBounds(g, text, f, New PointF(0, 0))
                    Dim w = b.Width - b.X, h = b.Height - b.Y
                    extent = Math.Max(extent, If(Side = 0, h, w))
                    If paint Then
                        Dim a = ValueToPixelPosition(major(i))
                        Dim anchor = AxisPoint(plot, a, labelOffset)
                        Dim x, y As Single
                        Select Case Side
                            Case 0 : x = anchor.X - w / 2 : y = anchor.Y
                            Case 1 : x = anchor.X - w : y = anchor.Y - h / 2
                            Case Else : x = anchor.X : y = anchor.Y - h / 2
                        End Select
                        renderer.DrawString(g, text, f, New PointF(x - b.X, y - b.Y))
                    End If
                Next
            End Using
        End If

        ' Title
        Dim titleText = DisplayTitle
        Dim titleOffset = If(AutoPositionTitle, labelOffset + extent + AutoPositionTitleDistance * scale + gap, TitleDistance * scale)
        Dim total = labelOffset + extent
        If Not String.IsNullOrEmpty(titleText) AndAlso (active OrElse graph.DrawInactiveAxisTitles) Then
            renderer.TextColor = If(active, TitleColor, graph.DisabledColor)
            Using f = graph.ScaleFont(TitleFont)
                Dim b = renderer.MeasureStringBounds(g, titleText, f, New PointF(0, 0))
                Dim w = b.Width - b.X, h = b.Height - b.Y
                total = titleOffset + h + gap
                If paint Then
                    Dim centre = AxisPoint(plot, If(Side = 0, plot.Width, plot.Height) / 2.0F, titleOffset + h / 2)
                    Dim gc = g.BeginContainer()
                    g.TranslateTransform(centre.X, centre.Y)
                    If Side = 1 Then g.RotateTransform(270)
                    If Side = 2 Then g.RotateTransform(90)
                    renderer.DrawString(g, titleText, f, New PointF(-w / 2 - b.X, -h / 2 - b.Y))
                    g.EndContainer(gc)
                End If
            End Using
        End If
        Return total
    End Function
#End Region

End Class

''' <summary>The X axis below the plot area.</summary>
Public Class HorizontalAxis
    Inherits Axis

    Protected Overrides ReadOnly Property PixelLength As Integer
        Get
            Return PlotSize.Width
        End Get
    End Property

    Friend Overrides ReadOnly Property Side As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overrides Function ValueToPixelPosition(v As Double) As Single
        Return CSng((v - Minimum) / (Maximum - Minimum) * PlotSize.Width)
    End Function

    Public Overrides Function PixelPositionToValue(px As Double) As Double
        Return Minimum + px / PlotSize.Width * (Maximum - Minimum)
    End Function
End Class

''' <summary>A Y axis: left of the plot area when Primary (Y1), right when Secondary (Y2).</summary>
Public Class VerticalAxis
    Inherits Axis

    Protected Overrides ReadOnly Property PixelLength As Integer
        Get
            Return PlotSize.Height
        End Get
    End Property

    Friend Overrides ReadOnly Property Side As Integer
        Get
            Return If(AxisLocation = enumAxisLocation.Secondary, 2, 1)
        End Get
    End Property

    Public Overrides Function ValueToPixelPosition(v As Double) As Single
        Return CSng(PlotSize.Height - (v - Minimum) / (Maximum - Minimum) * PlotSize.Height)
    End Function

    Public Overrides Function PixelPositionToValue(px As Double) As Double
        Return Minimum + (PlotSize.Height - px) / PlotSize.Height * (Maximum - Minimum)
    End Function
End Class
