' Builds the premade publication style with hollow data markers told apart by shape, thicker
' coloured fit lines, hidden exact-fit and inactive series, and gridless axes with larger Arial
' fonts. The data and fit curves get new CurveStyle objects. The exact-fit, inactive and stacked
' styles are changed in place on the instances the new ImpedancePlotStyle holds.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports prilarix.jwGraph.Series

Namespace ImpedanceGraphing.GraphStyle.Premade

Public Class PublicationStyle

    Public Shared Function GetStyle() As ImpedancePlotStyle
        Dim publicationStyle As New ImpedancePlotStyle

        Dim uid As String = "67081796-7103-4460-97ad-4c57e6dc3d18"
        Dim defaultName As String = "LanteTix Publication Style"
        Dim defaultDescription As String = "Styles the graph in a way suitable for scientific publications"
        Dim defaultChangeDate As New Date(2018, 9, 17, 12, 0, 0)
        Dim defaultCreationDate As New Date(2018, 9, 17, 12, 0, 0)

        With publicationStyle

            .Name = defaultName
            .Description = defaultDescription
            .UniqueID = uid
            .Changed = defaultChangeDate
            .Created = defaultCreationDate
            .IsDefaultStyle = True

            ' Data points have a transparent fill and a black border: rectangles on the left and
            ' diamonds on the right, so the sides differ by shape rather than colour.
            .LeftDataCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Rectangle,
                                     .MarkerSize = 12, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.Transparent,
                                     .LineWidth = 2, .LineColor = Color.DarkGray,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            .RightDataCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Diamond,
                                     .MarkerSize = 12, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.Transparent,
                                     .LineWidth = 2, .LineColor = Color.Silver,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            ' Fit lines are width 3 and use explicit ARGB values instead of named colours, with
            ' the left and right fits in different colours.
            .LeftFitCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Line,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.Black,
                                     .LineWidth = 3, .LineColor = Color.FromArgb(&HAFFF0000),
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            .RightFitCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Line,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.DarkGray,
                                     .LineWidth = 3, .LineColor = Color.FromArgb(&HAF0000FF),
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}


            ' Exact-fit points are dropped for this style by disabling both series; all their
            ' other settings stay as the new ImpedancePlotStyle set them.
            .LeftExactFitCurveStyle.MarkerSize = 0
            .LeftExactFitCurveStyle.SeriesEnabled = False

            .RightExactFitCurveStyle.MarkerSize = 0
            .RightExactFitCurveStyle.SeriesEnabled = False

            ' Inactive data is disabled too, but its marker size is set to 12 to match the data
            ' markers.
            .InActiveDataStyle.MarkerSize = 12
            .InActiveDataStyle.SeriesEnabled = False

            ' No marker override follows, because the right data style already uses a different
            ' shape from the left.
            .LeftStackedPlotStyle.CopyOverFrom(.LeftDataCurveStyle)
            .RightStackedPlotStyle.CopyOverFrom(.RightDataCurveStyle)


            ' The X axis sets no origin colour, style or width, so those keep AxisStyle's own
            ' values, and its origin line is hidden.
            .XAxisStyle =
                New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black, .Tickcolor = Color.Black, .AxisTitleFont = New Font("Arial", 22), .TicklabelFont = New Font("Arial", 18),
                                    .GridlineColor = Color.FromArgb(&HFFC0C0C0), .GridlineStyle = DashStyle.Dash, .GridlineThickness = 1.0F,
                                    .ShowOriginLine = False, .GridlinesEnabled = False}

            ' Y1 shows a solid black origin line of width 2; its gridline settings are still given
            ' even though gridlines are off.
            .Y1AxisStyle =
                New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black, .Tickcolor = Color.Black, .AxisTitleFont = New Font("Arial", 22), .TicklabelFont = New Font("Arial", 18), .Origincolor = Color.Black,
                                    .GridlineColor = Color.FromArgb(&HFFC0C0C0), .GridlineStyle = DashStyle.Dash, .GridlineThickness = 1.0F,
                                    .OriginLineStyle = DashStyle.Solid, .OriginLineWidth = 2.0F, .ShowOriginLine = True, .GridlinesEnabled = False}

            ' Y2 gets a dotted origin line, and its gridlines are white with thickness 0 as well
            ' as disabled.
            .Y2AxisStyle =
                New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black, .Tickcolor = Color.Black, .AxisTitleFont = New Font("Arial", 22), .TicklabelFont = New Font("Arial", 18), .Origincolor = Color.Black,
                                    .GridlineColor = Color.White, .GridlineStyle = DashStyle.Dash, .GridlineThickness = 0.0F,
                                    .OriginLineStyle = DashStyle.Dot, .OriginLineWidth = 2.0F, .ShowOriginLine = True, .GridlinesEnabled = False}

            ' Unlike the monochrome style, no stack colour list or plot cycling is set, so those
            ' keep the values of a new ImpedancePlotStyle.
            .GraphInnerBackColor = Color.White
            .GraphTopLeftColor = Color.White
            .GraphBottomRightColor = Color.White
            .AxisThickness = 2

        End With

        Return publicationStyle

    End Function


End Class

End Namespace
