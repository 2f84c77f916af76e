' Builds the premade monochrome style, where left and right series differ by gray level and, in
' stacked plots, by marker shape instead of hue. Each call makes a new ImpedancePlotStyle and
' fills in its metadata. It then replaces every curve and axis style with newly built ones and
' adds a list of ten grays for stacked plots.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports prilarix.jwGraph.Series

Namespace ImpedanceGraphing.GraphStyle.Premade

Public Class MonochromeSeriesStyle

    Public Shared Function GetStyle() As ImpedancePlotStyle
        Dim style As New ImpedancePlotStyle

        Dim uid As String = "0a374dea-cc8c-473f-bb2c-2893eb46255d"
        Dim defaultName As String = "LanteTix Monochrome Style"
        Dim defaultDescription As String = "The default monochrome style of LanteTix impedance graphs"
        Dim defaultChangeDate As New Date(2018, 9, 11, 12, 0, 0)
        Dim defaultCreationDate As New Date(2018, 9, 11, 12, 0, 0)

        With style

            .Name = defaultName
            .Description = defaultDescription
            .UniqueID = uid
            .Changed = defaultChangeDate
            .Created = defaultCreationDate
            ' Marks this as a premade style, as the default and publication styles also do.
            .IsDefaultStyle = True

            ' Measured data are drawn as points only: size 9 circles with a black border, dark
            ' gray on the left and silver on the right, so the two sides stay distinct in print.
            .LeftDataCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 9, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.DarkGray,
                                     .LineWidth = 2, .LineColor = Color.DarkGray,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            .RightDataCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 9, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.Silver,
                                     .LineWidth = 2, .LineColor = Color.Silver,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            ' Fitted curves are width 2 lines, black on the left and dark gray on the right, so
            ' each fit is one gray step darker than its own data side.
            .LeftFitCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Line,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.Black,
                                     .LineWidth = 2, .LineColor = Color.Black,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            .RightFitCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Line,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Black,
                                     .MarkerBorderWidth = 1.0F, .MarkerFillColor = Color.DarkGray,
                                     .LineWidth = 2, .LineColor = Color.DarkGray,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            ' Exact-fit points are small dots with no visible border (width 0, transparent) and
            ' use the same colours as the fitted lines on each side.
            .LeftExactFitCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Transparent,
                                     .MarkerBorderWidth = 0.0F, .MarkerFillColor = Color.Black,
                                     .LineWidth = 1, .LineColor = Color.Black,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            .RightExactFitCurveStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Transparent,
                                     .MarkerBorderWidth = 0.0F, .MarkerFillColor = Color.DarkGray,
                                     .LineWidth = 1, .LineColor = Color.DarkGray,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            ' The test fit is a light gray line whose markers are fully transparent, so only the
            ' line shows.
            .TestfitStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Line,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 4, .MarkerBorderColor = Color.Transparent,
                                     .MarkerBorderWidth = 0.0F, .MarkerFillColor = Color.Transparent,
                                     .LineWidth = 2, .LineColor = Color.LightGray,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}

            ' Inactive data points keep the data marker size of 9 but are hollow, white with a
            ' silver border, which sets them apart from active points.
            .InActiveDataStyle =
                New CurveStyle With {.SeriesType = enumSeriesType.Point,
                                     .MarkerStyle = enumMarkerStyle.Circle,
                                     .MarkerSize = 9, .MarkerBorderColor = Color.Silver,
                                     .MarkerBorderWidth = 2.0F, .MarkerFillColor = Color.White,
                                     .LineWidth = 1, .LineColor = Color.LightGray,
                                     .LineStyle = DashStyle.Solid,
                                     .SeriesEnabled = True}


            ' Stacked plots reuse the data curve looks, so the stacked and single views of the
            ' same side match.
            .LeftStackedPlotStyle.CopyOverFrom(.LeftDataCurveStyle)

            .RightStackedPlotStyle.CopyOverFrom(.RightDataCurveStyle)
            ' A triangle on the right side lets the two stacked series be told apart by shape as
            ' well as gray. It is set after the copy so that it is applied on top of what the copy
            ' set.
            .RightStackedPlotStyle.MarkerStyle = enumMarkerStyle.EquilateralTriangle


            ' X and Y1 share one setup with dashed silver gridlines and a dotted origin line; each
            ' axis gets its own Font objects.
            .XAxisStyle =
                New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black, .Tickcolor = Color.Black, .AxisTitleFont = New Font("Tahoma", 20), .TicklabelFont = New Font("Arial Narrow", 11), .Origincolor = Color.Black,
                                    .GridlineColor = Color.Silver, .GridlineStyle = DashStyle.Dash, .GridlineThickness = 1.0F,
                                    .OriginLineStyle = DashStyle.Dot, .OriginLineWidth = 1.0F, .ShowOriginLine = True, .GridlinesEnabled = True}

            .Y1AxisStyle =
                New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black, .Tickcolor = Color.Black, .AxisTitleFont = New Font("Tahoma", 20), .TicklabelFont = New Font("Arial Narrow", 11), .Origincolor = Color.Black,
                                    .GridlineColor = Color.Silver, .GridlineStyle = DashStyle.Dash, .GridlineThickness = 1.0F,
                                    .OriginLineStyle = DashStyle.Dot, .OriginLineWidth = 1.0F, .ShowOriginLine = True, .GridlinesEnabled = True}

            ' Same as the other two axes except that gridlines are off, so only the X and Y1 grids
            ' are enabled.
            .Y2AxisStyle =
                New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black, .Tickcolor = Color.Black, .AxisTitleFont = New Font("Tahoma", 20), .TicklabelFont = New Font("Arial Narrow", 11), .Origincolor = Color.Black,
                                    .GridlineColor = Color.Silver, .GridlineStyle = DashStyle.Dash, .GridlineThickness = 1.0F,
                                    .OriginLineStyle = DashStyle.Dot, .OriginLineWidth = 1.0F, .ShowOriginLine = True, .GridlinesEnabled = False}

            ' The inner area and both corner colours are white, giving a plain white background.
            .GraphInnerBackColor = Color.White
            .GraphTopLeftColor = Color.White

            .GraphBottomRightColor = Color.White

            .AxisThickness = 2

            ' CyclePlotStyles is turned on, and StackColorList is replaced by a new list, so the
            ' grays added below are its only entries.
            .CyclePlotStyles = True
            .StackColorList = New ImpedancePlotStyle.ColorList

            ' i runs 0, 25, ..., 225, adding ten opaque grays from black to light gray, since each
            ' colour has equal red, green and blue.
            For i As Integer = 0 To 225 Step 25
                .StackColorList.Add(Color.FromArgb(i, i, i))
            Next

        End With

        Return style

    End Function


End Class

End Namespace
