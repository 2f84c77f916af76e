' Holds legend and line appearance settings that can be stored, copied and pushed onto a chart
' legend. The LegendStyle constructor sets defaults, and Apply copies each setting onto a Legend,
' converting colors with ToGDI and adjusting the title fields. Duplicate builds a new object and
' calls Duplicate on the font and color members rather than sharing those references. LineStyle
' holds line color, thickness and dash style with the same Duplicate pattern.
Imports prilarix.jwGraph

Namespace GraphStylesv2
    Public Class LegendStyle
        Public Sub New()
            Title = "Legend"
            LegendVisible = True
            LegendAlwaysOpen = False
            LegendPosition = Legend.enumLegendPosition.TopRight
            TitleVisible = True
            BorderColor = RxColor.FromGDI(Color.Black)
            BackgroundColor = RxColor.FromGDI(Color.White)
        End Sub
        Public Sub New(ByVal legendFontStyle As GraphFontStyle)
            ' MyClass.New runs this class's parameterless constructor, so every default is set
            ' before the font style is replaced.
            MyClass.New()
            _LegendFontStyle = legendFontStyle
        End Sub

        ''' <summary>
        ''' The field initializer runs before either constructor body, so Arial 10 Regular stays
        ''' unless the second constructor replaces it.
        ''' </summary>
        Private _LegendFontStyle As New GraphFontStyle("Arial", 10, FontStyle.Regular)
        Public ReadOnly Property LegendFontStyle As GraphFontStyle
            Get
                Return _LegendFontStyle
            End Get
        End Property
        ''' <summary>
        ''' legend title is visible
        ''' </summary>
        Public Property TitleVisible As Boolean
        ''' <summary>
        ''' Legend title string
        ''' </summary>
        Public Property Title As String
        Public Property LegendVisible As Boolean
        Public Property LegendAlwaysOpen As Boolean
        Public Property LegendPosition As Legend.enumLegendPosition
        Public Property BorderColor As RxColor
        Public Property BackgroundColor As RxColor
        Public Sub Apply(legend As Legend)
            legend.LegendAlwaysVisible = LegendAlwaysOpen
            legend.EnableLegend = LegendVisible
            ' The stored font style is combined with the legend's current font, and the result is
            ' assigned back to the legend.
            legend.Font = LegendFontStyle.Apply(legend.Font)
            ' A Nothing or empty title falls back to "Legend", so the legend never receives a
            ' blank title from this style.
            legend.LegendTitle = If(String.IsNullOrEmpty(Title), "Legend", Title)
            ' The legend exposes a hide flag, so the visibility setting is inverted.
            legend.HideTitle = Not TitleVisible
            legend.LegendPosition = LegendPosition
            legend.BorderColor = BorderColor.ToGDI
            legend.LegendBackColor = BackgroundColor.ToGDI
        End Sub

        Public Function Duplicate() As LegendStyle
            ' The font and both colors are copied through their own Duplicate; Boolean, enum and
            ' string values are assigned directly.
            Return New LegendStyle(LegendFontStyle.Duplicate) With {.LegendAlwaysOpen = LegendAlwaysOpen, .LegendPosition = LegendPosition, .LegendVisible = LegendVisible, .Title = Title, .TitleVisible = TitleVisible, .BackgroundColor = BackgroundColor.Duplicate, .BorderColor = BorderColor.Duplicate}
        End Function
    End Class

    Public Class LineStyle
        Public Sub New()
            Thickness = 1
            Color = RxColor.FromGDI(System.Drawing.Color.Black)
            DashStyle = LineDashStyle.Solid
        End Sub
        ''' <summary>
        ''' This constructor sets all three properties itself and does not run the parameterless
        ''' defaults.
        ''' </summary>
        Public Sub New(color As RxColor, thickness As Single, dashStyle As LineDashStyle)
            Me.Color = color
            Me.Thickness = thickness
            Me.DashStyle = dashStyle
        End Sub
        Public Property Color As RxColor
        Public Property Thickness As Single
        Public Property DashStyle As LineDashStyle
        Public Function Duplicate() As LineStyle
            Return New LineStyle With {.Color = Me.Color.Duplicate, .DashStyle = Me.DashStyle, .Thickness = Me.Thickness}
        End Function
    End Class

End Namespace
