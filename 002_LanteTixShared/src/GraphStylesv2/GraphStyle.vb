' Describes how a graph axis should look and copies those settings onto a jwGraph Axis. AxisStyle
' owns the title font, the grid and origin line styles and an AxisTickStyle. Its Apply writes its
' own values and delegates tick and label settings to AxisTickStyle.Apply. Duplicate on both
' classes builds deep copies by duplicating every nested style object and color, so styles can be
' edited independently. The attributes on some properties supply the descriptions, categories and
' display names used when a style is shown in a property grid.
Imports System.ComponentModel
Imports prilarix.jwGraph
Imports System.Drawing.Text

Namespace GraphStylesv2
    Public Class AxisStyle
        ''' <summary>
        ''' These nested style objects are exposed only through read-only properties. They can be
        ''' changed in place but not replaced after construction.
        ''' </summary>
        Private _TickStyle As New AxisTickStyle
        Private _AxisTitleFont As _
            New GraphFontStyle("Tahoma", 20, Drawing.FontStyle.Regular)

        Private _GridLineStyle As New LineStyle(RxColor.FromGDI(Drawing.Color.Silver), 1, LineDashStyle.Dash)
        Private _OriginLineStyle As New LineStyle(RxColor.FromGDI(Drawing.Color.Blue), 1, LineDashStyle.Dot)

        Public Sub New()
            Me.AxisColor = RxColor.FromGDI(Drawing.Color.Black)
            Me.TitleColor = RxColor.FromGDI(Drawing.Color.Black)
            Me.OriginLineEnabled = True
            Me.GridlinesEnabled = True
            Me.TextRenderingStyle = TextRenderStyle.AntiAlias
        End Sub

        ''' <summary>
        ''' Me.New() first sets the colors, flags and rendering style. The four style objects passed
        ''' in then replace the defaults created by the field initializers.
        ''' </summary>
        Public Sub New(ByVal axisTitleFont As GraphFontStyle, ByVal gridLineStyle As LineStyle, ByVal originLineStyle As LineStyle,
                       tickStyle As AxisTickStyle)
            Me.New()
            _AxisTitleFont = axisTitleFont
            _TickStyle = tickStyle
            _GridLineStyle = gridLineStyle
            _OriginLineStyle = originLineStyle
            Me.TextRenderingStyle = TextRenderStyle.AntiAlias
        End Sub

        Public ReadOnly Property TickStyle As AxisTickStyle
            Get
                Return _TickStyle
            End Get
        End Property

        Public ReadOnly Property AxisTitleFont As GraphFontStyle
            Get
                Return _AxisTitleFont
            End Get
        End Property

        Public ReadOnly Property OriginLineStyle As LineStyle
            Get
                Return _OriginLineStyle
            End Get
        End Property

        ''' <summary>
        ''' The letter prefixes in the category names fix the order of the groups, since categories
        ''' sort by name.
        ''' </summary>
        <Description("The text color of the axis title"),
        Category("a) Colors"), DisplayName("Title color")>
        Public Property TitleColor As RxColor

        <Description("The color of the axis line"),
        Category("a) Colors"), DisplayName("Axis line color")>
        Public Property AxisColor As RxColor

        <Description("Selects if the gridlines for this axis are shown (true) or not (false)"),
        Category("c) Gridlines"), DisplayName("Gridlines enabled")>
        Public Property GridlinesEnabled As Boolean

        Public ReadOnly Property GridLineStyle As LineStyle
            Get
                Return _GridLineStyle
            End Get
        End Property

        <Description("Enables (true) or disables (false) the drawing of the origin line"),
        Category("d) Origin line"), DisplayName("Origin line enabled")>
        Public Property OriginLineEnabled As Boolean

        Public Property TextRenderingStyle As TextRenderStyle

        Public Sub Apply(ByVal a As Axis)
            ' The new title font is whatever GraphFontStyle.Apply returns for the axis's current
            ' font.
            a.TitleFont =
                Me.AxisTitleFont.Apply(a.TitleFont)
            Me.TickStyle.Apply(a)


            a.OriginColor = Me.OriginLineStyle.Color.ToGDI
            a.ShowOrigin = Me.OriginLineEnabled
            ' The style's own dash style enum is translated to the GDI dash style the axis
            ' expects.
            a.OriginLineStyle = DesignTools.GetGDIDashStyle(OriginLineStyle.DashStyle)
            a.OriginLineThickness = OriginLineStyle.Thickness

            a.AxisColor = AxisColor.ToGDI
            a.TitleColor = TitleColor.ToGDI

            a.ShowGridlines = Me.GridlinesEnabled
            a.GridlineColor = GridLineStyle.Color.ToGDI
            a.GridlineStyle = DesignTools.GetGDIDashStyle(GridLineStyle.DashStyle)
            a.GridlineThickness = GridLineStyle.Thickness

            ' Only AntiAlias maps to TextRenderingHint.AntiAlias; every other value becomes
            ' AntiAliasGridFit.
            a.TextRenderinghint =
                If(Me.TextRenderingStyle = TextRenderStyle.AntiAlias, TextRenderingHint.AntiAlias, TextRenderingHint.AntiAliasGridFit)

        End Sub

        Public Function Duplicate() As AxisStyle
            ' The nested styles and colors are duplicated rather than shared. The constructor
            ' receives the copies, and the With block copies the remaining values.
            Return New AxisStyle(Me.AxisTitleFont.Duplicate, Me.GridLineStyle.Duplicate, Me.OriginLineStyle.Duplicate, Me.TickStyle.Duplicate) With {.OriginLineEnabled = Me.OriginLineEnabled, .AxisColor = Me.AxisColor.Duplicate, .TitleColor = Me.TitleColor.Duplicate, .GridlinesEnabled = Me.GridlinesEnabled,
                .TextRenderingStyle = Me.TextRenderingStyle}
        End Function
    End Class

    ''' <summary>
    ''' Holds label font, color, number format, direction, width and tick counts for one axis.
    ''' Defaults are black labels, exponential numbers, outward ticks of width 5, five major ticks
    ''' and three minor ticks.
    ''' </summary>
    Public Class AxisTickStyle
        Private _LabelFont As GraphFontStyle

        Public Sub New()
            _LabelFont = New GraphFontStyle("Arial Narrow", 11, Drawing.FontStyle.Regular)
            Me.Color = RxColor.FromGDI(Drawing.Color.Black)
            Me.NumberFormat = GraphStylesv2.NumberFormat.Exponential
            Me.Direction = TickDirection.Outward

            Me.Width = 5
            Me.MinorTickCount = 3
            Me.MajorTickCount = 5
        End Sub

        ''' <summary>
        ''' Same defaults as the parameterless constructor, but the caller's label font is used as
        ''' given instead of a new Arial Narrow font.
        ''' </summary>
        Public Sub New(ByVal labelFont As GraphFontStyle)
            _LabelFont = labelFont
            Me.Color = RxColor.FromGDI(Drawing.Color.Black)
            Me.NumberFormat = GraphStylesv2.NumberFormat.Exponential
            Me.Direction = TickDirection.Outward

            Me.Width = 5
            Me.MinorTickCount = 3
            Me.MajorTickCount = 5
        End Sub

        Public ReadOnly Property LabelFont As GraphFontStyle
            Get
                Return _LabelFont
            End Get
        End Property

        Public Property Color As RxColor
        Public Property NumberFormat As NumberFormat
        Public Property Direction As TickDirection
        Public Property Width As Integer

        Public Sub Apply(ByVal a As Axis)
            a.LabelFont = Me.LabelFont.Apply(a.LabelFont)
            a.LabelColor = Me.Color.ToGDI
            a.AxisNumberStyle = Me.NumberFormat
            ' Only Inward maps to the inward tick direction; any other value draws outward.
            a.TickDirection = If(Me.Direction = TickDirection.Inward, Axis.enumTickDirection.Inward, Axis.enumTickDirection.Outward)
            a.TickWidth = Me.Width
            a.nMinorTicks = Me.MinorTickCount
            a.nTicks = Me.MajorTickCount
            ' The mode is switched to NumberOfTicks alongside the counts written just above.
            a.TickCalculationMode = Axis.TickCalculationModes.NumberOfTicks
        End Sub

        Public Function Duplicate() As AxisTickStyle
            ' Only the label font and color are duplicated; the other values are copied as they
            ' are.
            Return New AxisTickStyle(Me.LabelFont.Duplicate) With {.Color = Me.Color.Duplicate, .Direction = Me.Direction,
                .MinorTickCount = Me.MinorTickCount, .NumberFormat = Me.NumberFormat, .Width = Me.Width, .MajorTickCount = Me.MajorTickCount}
        End Function

        Public Property MinorTickCount As Integer
        Public Property MajorTickCount As Integer
    End Class
End Namespace
