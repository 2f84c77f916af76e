' Describes how one chart series is drawn: its type, marker and line, plus their colors and
' widths. The constructor sets defaults of a black solid line, width 1, and black circle markers
' of size 9. ApplyStyle copies every setting onto a Series, converting colors with ToGDI and the
' dash style through DesignTools. Duplicate makes a new instance and calls Duplicate on the three
' colors.
Imports prilarix.jwGraph

Namespace GraphStylesv2
    Public Class SeriesStyle
        Public Sub New()
            Comment = "New series type"
            SeriesType = Series.enumSeriesType.Line
            MarkerStyle = Series.enumMarkerStyle.Circle
            LineColor = RxColor.FromGDI(Color.Black)
            LineStyle = LineDashStyle.Solid
            LineWidth = 1
            MarkerBorderColor = RxColor.FromGDI(Color.Black)
            MarkerBorderWidth = 1
            MarkerFillColor = RxColor.FromGDI(Color.Black)
            MarkerSize = 9
            MarkerStyle = Series.enumMarkerStyle.Circle
        End Sub
        Public Property Comment As String
        Public Property SeriesType As Series.enumSeriesType
        Public Property MarkerStyle As Series.enumMarkerStyle
        Public Property LineStyle As LineDashStyle
        Public Property MarkerSize As Single
        Public Property MarkerBorderWidth As Single
        Public Property LineWidth As Single

        Public Property MarkerFillColor As RxColor
        Public Property MarkerBorderColor As RxColor
        Public Property LineColor As RxColor
        Public Sub ApplyStyle(s As Series)
            ' A Nothing series is ignored instead of raising an error.
            If s Is Nothing Then Exit Sub
            s.SeriesType = SeriesType
            s.MarkerStyle = MarkerStyle
            ' The stored dash style is converted by DesignTools.GetGDIDashStyle before it is given
            ' to the series.
            s.LineStyle = DesignTools.GetGDIDashStyle(LineStyle)
            s.MarkerSize = MarkerSize
            s.MarkerBorderLineWidth = MarkerBorderWidth
            s.LineWidth = LineWidth
            s.MarkerFillColor = MarkerFillColor.ToGDI
            s.MarkerBorderColor = MarkerBorderColor.ToGDI
            s.LineColor = LineColor.ToGDI
            ' The style has no separate error line color, so error lines reuse the line color.
            s.ErrorLineColor = LineColor.ToGDI
        End Sub
        Public Function Duplicate() As SeriesStyle
            ' Comment, numbers and enums are assigned directly; the three colors each go through
            ' their own Duplicate.
            Return New SeriesStyle With {.Comment = Comment, .SeriesType = SeriesType, .MarkerStyle = MarkerStyle, .LineStyle = LineStyle, .MarkerSize = Me.MarkerSize, .MarkerBorderWidth = Me.MarkerBorderWidth, .LineWidth = Me.LineWidth, .MarkerFillColor = Me.MarkerFillColor.Duplicate, .MarkerBorderColor = Me.MarkerBorderColor.Duplicate, .LineColor = Me.LineColor.Duplicate}
        End Function

    End Class

End Namespace
