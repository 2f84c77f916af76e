' Holds style settings and copies them onto jwGraph objects. GraphFontStyle turns a name, size and
' style into a Font, reusing the given font where it can. GraphAreaStyle owns one AxisStyle for
' each of the three axes, a LegendStyle, and colour and border values. Its Apply pushes all of
' these onto a jwGraphControl, passing each sub-style to the matching axis or legend. Duplicate
' copies the nested styles and colours too, so a copy can be edited without changing the original.
Imports prilarix.jwGraph

Namespace GraphStylesv2

    Public Class TextRenderStyleCombobox
        Inherits quasaNia.GeneralTools.CustomControls.EnumComboBox(Of TextRenderStyle)

        ''' <summary>
        ''' Text render styles count as equal only when their enum values match.
        ''' </summary>
        Public Overrides Function AreEqual(v1 As TextRenderStyle, v2 As TextRenderStyle) As Boolean

            Return v1 = v2

        End Function

    End Class

    Public Class GraphFontStyle

        Public Property FontName As String
        Public Property FontSizePts As Single
        Public Property FontTextStyle As FontStyle

        ''' <summary>
        ''' Defaults are Arial, 10 points and regular style.
        ''' </summary>
        Public Sub New()

            FontName = "Arial"
            FontSizePts = 10
            FontTextStyle = FontStyle.Regular

        End Sub

        Public Sub New(fontName As String, fontSize As Single, fontStyle As FontStyle)

            Me.FontName = fontName
            Me.FontSizePts = fontSize
            Me.FontTextStyle = fontStyle

        End Sub

        ''' <summary>
        ''' Builds the cheapest font that matches this style. With no source font, it creates a new
        ''' point-sized font. If name, size in points and style all match exactly, it returns the
        ''' same instance, so callers must not treat the result as a separate object they own. If
        ''' only the style differs, for example Arial 10 Bold against Arial 10 Regular, it derives a
        ''' font from the source with the new style. Any other mismatch gives a new font measured in
        ''' points.
        ''' </summary>
        Public Function Apply(source As Font) As Font

            If source Is Nothing Then

                Return New Font(FontName, FontSizePts, FontTextStyle, GraphicsUnit.Point)

            ElseIf source.Name = FontName AndAlso source.SizeInPoints = FontSizePts AndAlso source.Style = FontTextStyle Then

                Return source

            ElseIf source.Name = FontName AndAlso source.SizeInPoints = FontSizePts Then

                Return New Font(source, FontTextStyle)

            Else

                Return New Font(FontName, FontSizePts, FontTextStyle, GraphicsUnit.Point)

            End If

        End Function

        ''' <summary>
        ''' Copies all three values, so changes to the copy leave this style unchanged.
        ''' </summary>
        Public Function Duplicate() As GraphFontStyle

            Return New GraphFontStyle() With {
                .FontName = Me.FontName,
                .FontSizePts = Me.FontSizePts,
                .FontTextStyle = Me.FontTextStyle
            }

        End Function

    End Class

    Public Class GraphAreaStyle

        ''' <summary>
        ''' Each area style starts with its own new axis and legend styles. The four-argument
        ''' constructor replaces them.
        ''' </summary>
        Private _XAxisStyle As New AxisStyle()
        Private _Y1AxisStyle As New AxisStyle()
        Private _Y2AxisStyle As New AxisStyle()
        Private _LegendStyle As New LegendStyle()
        Public Property GraphInnerBackColor As RxColor = RxColor.FromGDI(Color.White)
        Public Property GraphTopLeftColor As RxColor = RxColor.FromGDI(Color.LightSteelBlue)
        Public Property GraphBottomRightColor As RxColor = RxColor.FromGDI(Color.GhostWhite)
        Public Property AxisThickness As Single = 2
        Public Property GraphTitle As String = String.Empty
        Public Property OuterGraphBorder As Integer = 20
        Public Property UseAutomaticGraphBorder As Boolean = True
        ''' <summary>
        ''' The four numbers go to BorderSize as given; ToPadding converts them when Apply runs.
        ''' </summary>
        Public Property FixedGraphBorder As BorderSize = New BorderSize(115, 20, 20, 75)

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Me.New() runs first so the field and property initializers take effect. After that, the
        ''' given styles replace the default ones. They are stored as passed, not copied, so the
        ''' caller's objects become shared with this style. Apply and Duplicate expect them to be
        ''' non-null.
        ''' </summary>
        Public Sub New(xStyle As AxisStyle, y1Style As AxisStyle, y2Style As AxisStyle, legendStyle As LegendStyle)
            Me.New()

            _XAxisStyle = xStyle
            _Y1AxisStyle = y1Style
            _Y2AxisStyle = y2Style
            _LegendStyle = legendStyle

        End Sub

        ''' <summary>
        ''' Returns the stored instance itself, so changes made through it change this style.
        ''' </summary>
        Public ReadOnly Property XAxisStyle As AxisStyle
            Get
                Return _XAxisStyle
            End Get
        End Property

        Public ReadOnly Property Y1AxisStyle As AxisStyle
            Get
                Return _Y1AxisStyle
            End Get
        End Property

        Public ReadOnly Property Y2AxisStyle As AxisStyle
            Get
                Return _Y2AxisStyle
            End Get
        End Property

        Public ReadOnly Property LegendStyle As LegendStyle
            Get
                Return _LegendStyle
            End Get
        End Property

        ''' <summary>
        ''' Does nothing when graph is Nothing. Otherwise it sets the axes, colours, legend, title
        ''' and borders. The automatic outer border is one value used on every side, so 20 gives
        ''' Padding(20) all round. Both the autoscale flag and the fixed border are always written,
        ''' so switching the flag later on the control needs no second Apply.
        ''' </summary>
        Public Sub Apply(graph As jwGraphControl)

            If graph IsNot Nothing Then

                XAxisStyle.Apply(graph.XAxis)
                Y1AxisStyle.Apply(graph.Y1Axis)
                Y2AxisStyle.Apply(graph.Y2Axis)
                graph.TopLeftColor = GraphTopLeftColor.ToGDI
                graph.BottomRightColor = GraphBottomRightColor.ToGDI
                graph.GraphBackColor = GraphInnerBackColor.ToGDI
                graph.AxisThickness = AxisThickness
                Me.LegendStyle.Apply(graph.Legend)
                graph.Title.Title = GraphTitle
                graph.OuterAutomaticGraphBorder = New Padding(OuterGraphBorder)
                graph.AutoscaleGraphBorders = UseAutomaticGraphBorder
                graph.GraphBorder = FixedGraphBorder.ToPadding()

            End If

        End Sub

        ''' <summary>
        ''' Each nested style and colour gets its own Duplicate. The title string and numeric values
        ''' are copied directly.
        ''' </summary>
        Public Function Duplicate() As GraphAreaStyle

            Dim duplX As AxisStyle = XAxisStyle.Duplicate()
            Dim duplY1 As AxisStyle = Y1AxisStyle.Duplicate()
            Dim duplY2 As AxisStyle = Y2AxisStyle.Duplicate()
            Dim duplLegend As LegendStyle = Me.LegendStyle.Duplicate()
            Return New GraphAreaStyle(duplX, duplY1, duplY2, duplLegend) With {
                .GraphTopLeftColor = Me.GraphTopLeftColor.Duplicate(),
                .GraphBottomRightColor = Me.GraphBottomRightColor.Duplicate(),
                .GraphInnerBackColor = Me.GraphInnerBackColor.Duplicate(),
                .GraphTitle = Me.GraphTitle,
                .AxisThickness = Me.AxisThickness,
                .OuterGraphBorder = Me.OuterGraphBorder,
                .UseAutomaticGraphBorder = Me.UseAutomaticGraphBorder,
                .FixedGraphBorder = Me.FixedGraphBorder.Duplicate()
            }

        End Function

    End Class

End Namespace
