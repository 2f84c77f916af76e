' Supplies a grayscale set of plot styles by overriding the factory functions of BaseDefaultStyle.
' Each override returns a PlotStyle whose SeriesStylesY1 and SeriesStylesY2 lists hold one
' SeriesStyle per series slot, in order. Every plot starts from GetPlotStyle, which wraps a fresh
' white GraphAreaStyle, and then appends series entries. Multi-series plots walk
' GetStackColorList, ten gray levels starting at black, and cycle line and marker patterns with "i
' Mod Count" so that series stay distinguishable without hue. Some builders reuse others:
' GetCircleView starts from GetSingleSpectrumPlot and GetMultiScatterPlot from
' GetMultiLineScatterPlot, so they depend on the list order those functions produce.
Imports LanteTix_Shared.GraphStylesv2
Imports prilarix.jwGraph
Imports LanteTix_Shared.GraphStylesv2.DefaultStyles
Imports quasaNia.GeneralTools

Namespace GraphStylesv2.DefaultStyles
    ''' <summary>
    ''' No fields are declared here, and every override builds its objects with New or through
    ''' GetPlotStyle, so each call hands back fresh style objects rather than shared ones.
    ''' </summary>
    Public Class MonochromeDefaultStyle
        Inherits BaseDefaultStyle

        ''' <summary>
        ''' Metadata is fixed, so every instance reports the same name, timestamps and UniqueID
        ''' string.
        ''' </summary>
        Public Sub New()
            Name = "LanteTix Monochrome"
            Description = "The default monochrome LanteTix graph style."
            CreatedOn = New Date(2023, 7, 11, 16, 46, 38)
            ChangedOn = New Date(2023, 7, 11, 16, 46, 38)
            UniqueID = "0a374dea-cc8c-473f-bb2c-2893eb46255d"
        End Sub

        ''' <summary>
        ''' Slot order matters here. Y1 holds Data, Inactive Data, Fit and Test Fit at indices 0 to
        ''' 3, and GetCircleView removes index 3 from both axes, so inserting or reordering entries
        ''' changes what that removal hits. Y2 mirrors the layout but uses a silver data fill, a
        ''' dark gray fit and diamond fit markers, which keeps the two axes apart in gray.
        ''' </summary>
        Protected Overrides Function GetSingleSpectrumPlot() As PlotStyle
            Dim PlotStyle = GetPlotStyle("Single Spectrum Plot")


            PlotStyle.SeriesStylesY1.Add(New SeriesStyle() With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .LineWidth = 2,
                .MarkerFillColor = RxColor.FromGDI(Color.DarkGray),
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point
            })
            ' GetInactiveStyle creates a new SeriesStyle on each call, so the Y1 and Y2 inactive
            ' entries are separate objects and editing one leaves the other unchanged.
            PlotStyle.SeriesStylesY1.Add(GetInactiveStyle)
            PlotStyle.SeriesStylesY1.Add(New SeriesStyle() With {
                .Comment = "Fit",
                .LineColor = RxColor.FromGDI(Color.Black),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderColor = RxColor.Transparent,
                .MarkerBorderWidth = 0,
                .MarkerFillColor = RxColor.FromGDI(Color.Black),
                .MarkerSize = 4,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point
            })

            ' This Test Fit entry lands at index 3, the slot that GetCircleView removes.
            PlotStyle.SeriesStylesY1.Add(GetTestStyle)

            PlotStyle.SeriesStylesY2.Add(New SeriesStyle() With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Color.Silver),
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point
            })
            PlotStyle.SeriesStylesY2.Add(GetInactiveStyle)
            PlotStyle.SeriesStylesY2.Add(New SeriesStyle() With {
                .Comment = "Fit",
                .LineColor = RxColor.FromGDI(Color.DarkGray),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderColor = RxColor.Transparent,
                .MarkerBorderWidth = 0,
                .MarkerFillColor = RxColor.FromGDI(Color.DarkGray),
                .MarkerSize = 4,
                .MarkerStyle = Series.enumMarkerStyle.Diamond,
                .SeriesType = Series.enumSeriesType.Point
            })
            PlotStyle.SeriesStylesY2.Add(GetTestStyle)
            Return PlotStyle
        End Function

        ''' <summary>
        ''' Templates for the data, inactive and fit series of each axis are set up first, then
        ''' specialised per gray. Each stack color adds a triple to each axis, so with ten colors
        ''' each list holds 30 entries and series k sits at indices 3k, 3k + 1 and 3k + 2.
        ''' </summary>
        Protected Overrides Function GetMultiSpectrumPlot() As PlotStyle
            Dim pl = GetPlotStyle("Multi Spectrum Plot")

            Dim di As New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderWidth = 1,
                .LineWidth = 2,
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point
            }
            ' dii itself is never added. Each iteration adds the result of dii.Duplicate(), so the
            ' lists do not receive this one template object.
            Dim dii As SeriesStyle = GetInactiveStyle()

            Dim fi As New SeriesStyle With {
                .Comment = "Fit",
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderWidth = 0,
                .MarkerSize = 4,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Line
            }

            Dim dr As New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderWidth = 1,
                .LineWidth = 2,
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Diamond,
                .SeriesType = Series.enumSeriesType.Point
            }

            ' Starts from the same inactive factory as Y1 but switches to diamond markers and a
            ' dashed line, so inactive points on the second axis look different.
            Dim dri = GetInactiveStyle()
            dri.MarkerStyle = Series.enumMarkerStyle.Diamond
            dri.LineStyle = LineDashStyle.Dash

            Dim fr As New SeriesStyle With {
                .Comment = "Fit",
                .LineStyle = LineDashStyle.Dash,
                .LineWidth = 2,
                .MarkerBorderWidth = 0,
                .MarkerSize = 4,
                .MarkerStyle = Series.enumMarkerStyle.Diamond,
                .SeriesType = Series.enumSeriesType.Line
            }


            ' DuplicateWithColor receives the template, the index i and the whole color list. The
            ' template's marker and line style are then overwritten from the cycled pattern lists.
            ' For example, with four patterns, i = 5 takes entry 5 Mod 4 = 1.
            Dim stackList = GetStackColorList()
            Dim markerStyles = GetMarkerStyles()
            Dim lineStyles = GetLineStyles()
            Dim i As Integer = 0
            For Each item In stackList
                Dim le1 = DuplicateWithColor(di, i, stackList)
                ' This replaces the template's circle marker. le2 below uses the same index, so
                ' the Y1 and Y2 data entries for one gray share a marker shape.
                le1.MarkerStyle = markerStyles(i Mod markerStyles.Count)
                Dim de1 = dii.Duplicate()
                Dim fe1 = DuplicateWithColor(fi, i, stackList)
                ' The fit's solid template line style is likewise replaced by the cycled pattern.
                ' fe2 uses the same index, so both axes' fits for one gray share a dash pattern.
                fe1.LineStyle = lineStyles(i Mod lineStyles.Count)

                Dim le2 = DuplicateWithColor(dr, i, stackList)
                le2.MarkerStyle = markerStyles(i Mod markerStyles.Count)
                Dim de2 = dri.Duplicate()
                Dim fe2 = DuplicateWithColor(fr, i, stackList)
                fe2.LineStyle = lineStyles(i Mod lineStyles.Count)

                ' Each axis receives data, inactive and fit for the same gray in a fixed order;
                ' this is the triple layout that consumers index into.
                pl.SeriesStylesY1.Add(le1)
                pl.SeriesStylesY1.Add(de1)
                pl.SeriesStylesY1.Add(fe1)
                pl.SeriesStylesY2.Add(le2)
                pl.SeriesStylesY2.Add(de2)
                pl.SeriesStylesY2.Add(fe2)
                i += 1
            Next
            Return pl
        End Function

        ''' <summary>
        ''' Reuses the single spectrum layout and renames it. RemoveAt(3) drops the Test Fit entry
        ''' from each axis, which leaves Data, Inactive Data and Fit at indices 0 to 2.
        ''' </summary>
        Protected Overrides Function GetCircleView() As PlotStyle
            Dim pl As PlotStyle = GetSingleSpectrumPlot()
            pl.Identifier = "Circle View Plot"
            pl.SeriesStylesY1.RemoveAt(3)
            pl.SeriesStylesY2.RemoveAt(3)

            ' Skip(1) drops the first stack color, black, which the data markers already use. With
            ' ten grays this yields nine object lines, "Object 1" to "Object 9", at Y1 indices 3
            ' to 11. Y2 gets none.
            Dim colors = GetStackColorList() _
                             .Skip(1)
            Dim lineStyles = GetLineStyles()
            Dim i As Integer = 0
            For Each color In colors
                pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = $"Object {i + 1}",
                    .LineColor = color,
                    .LineWidth = 2,
                    .SeriesType = Series.enumSeriesType.Line,
                    .LineStyle = lineStyles(i Mod lineStyles.Count)})
                i += 1
            Next
            Return pl
        End Function

        ''' <summary>
        ''' For each gray, adds one line to each axis in that same color. The Y2 dash pattern is
        ''' offset by one: at i = 0, Y1 uses lineStyles(0) and Y2 uses lineStyles(1), so
        ''' same-colored curves on the two axes still differ.
        ''' </summary>
        Protected Overrides Function GetMultiLinePlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi-Line Plot")

            Dim colors = GetStackColorList()
            Dim lineStyles = GetLineStyles()

            Dim i As Integer = 0
            For Each color In colors
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                     .LineColor = color,
                     .LineWidth = 2,
                     .LineStyle = lineStyles(i Mod lineStyles.Count),
                     .SeriesType = Series.enumSeriesType.Line})

                ' With n patterns, the offset wraps at i = n - 1, where (i + 1) Mod n gives 0.
                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .LineColor = color,
                    .LineWidth = 2,
                    .LineStyle = lineStyles((i + 1) Mod lineStyles.Count),
                     .SeriesType = Series.enumSeriesType.Line})
                i += 1
            Next

            Return plotStyle
        End Function

        ''' <summary>
        ''' Built from the line-scatter layout so that colors, markers and offsets match it. The
        ''' loops set every entry on both axes to Point, and the identifier set by that builder is
        ''' then overwritten.
        ''' </summary>
        Protected Overrides Function GetMultiScatterPlot() As PlotStyle
            Dim pl As PlotStyle = GetMultiLineScatterPlot()
            For Each itm In pl.SeriesStylesY1
                itm.SeriesType = Series.enumSeriesType.Point
            Next

            For Each itm In pl.SeriesStylesY2
                itm.SeriesType = Series.enumSeriesType.Point
            Next
            pl.Identifier = "Multi-Scatter Plot"
            Return pl
        End Function

        ''' <summary>
        ''' Uses the same gray-and-offset scheme as the multi-line plot, with one entry per axis for
        ''' each gray. On Y2 both the line index and the marker index are shifted by one, e.g. i = 0
        ''' gives Y1 markerStyles(0) and Y2 markerStyles(1).
        ''' </summary>
        Protected Overrides Function GetMultiLineScatterPlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi-Line-Scatter Plot")
            Dim colors = GetStackColorList()
            Dim lineStyles = GetLineStyles()
            Dim markerStyles = GetMarkerStyles()

            Dim i As Integer = 0
            For Each color In colors
                ' The border shade comes from the series' own gray through ChangeColorBrightness
                ' with -0.2, converted to a GDI color and back, so each marker's outline follows
                ' its fill rather than one fixed color.
                Dim borderColor = RxColor.FromGDI(ChangeColorBrightness(color.ToGDI, -0.2))
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .LineColor = color,
                    .LineWidth = 2,
                    .SeriesType = Series.enumSeriesType.Point,
                    .LineStyle = lineStyles(i Mod lineStyles.Count),
                    .MarkerBorderColor = borderColor, .MarkerBorderWidth = 1, .MarkerFillColor = color, .MarkerSize = 9, .MarkerStyle = markerStyles(i Mod markerStyles.Count)})

                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .LineColor = color,
                    .LineWidth = 2,
                    .SeriesType = Series.enumSeriesType.Point,
                    .LineStyle = lineStyles((i + 1) Mod lineStyles.Count),
                    .MarkerBorderColor = borderColor, .MarkerBorderWidth = 1, .MarkerFillColor = color, .MarkerSize = 9, .MarkerStyle = markerStyles((i + 1) Mod markerStyles.Count)})

                i += 1
            Next
            Return plotStyle
        End Function

        ''' <summary>
        ''' Unlike the scatter variant, each gray adds two entries per axis, a line first and then a
        ''' point entry with size 7 markers, both carrying the same "Series n" comment. With ten
        ''' grays each list holds 20 entries, and series k occupies indices 2k and 2k + 1.
        ''' </summary>
        Protected Overrides Function GetMultiLineMarkerPlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi-Line Marker Plot")
            Dim colors = GetStackColorList()
            Dim lineStyles = GetLineStyles()
            Dim markerStyles = GetMarkerStyles()

            Dim i As Integer = 0
            For Each color In colors
                ' add line series to plot
                Dim borderColor = RxColor.FromGDI(ChangeColorBrightness(color.ToGDI, -0.2))

                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .LineColor = color,
                    .LineWidth = 2,
                    .LineStyle = lineStyles(i Mod lineStyles.Count),
                    .SeriesType = Series.enumSeriesType.Line})

                ' This entry has no line settings, so only its markers carry the gray. The
                ' preceding line entry supplies the dash pattern for the same series.
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .MarkerFillColor = color, .MarkerBorderWidth = 1, .MarkerSize = 7, .MarkerBorderColor = borderColor, .MarkerStyle = markerStyles(i Mod markerStyles.Count),
                        .SeriesType = Series.enumSeriesType.Point})

                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .LineColor = color,
                    .LineWidth = 2,
                    .LineStyle = lineStyles((i + 1) Mod lineStyles.Count),
                    .SeriesType = Series.enumSeriesType.Line})

                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = $"Series {i + 1}",
                    .MarkerFillColor = color, .MarkerBorderWidth = 1, .MarkerSize = 7, .MarkerBorderColor = borderColor, .MarkerStyle = markerStyles((i + 1) Mod markerStyles.Count),
                        .SeriesType = Series.enumSeriesType.Point})

                i += 1
            Next


            Return plotStyle
        End Function

        ''' <summary>
        ''' Hollow circles: the transparent fill leaves only the border visible, black on Y1 and
        ''' silver on Y2, so residuals on the two axes can be told apart.
        ''' </summary>
        Protected Overrides Function GetResidualPlot() As PlotStyle
            Dim pl = GetPlotStyle("Residual Plot")
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Residuals",
                .SeriesType = Series.enumSeriesType.Point,
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 2,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle})
            pl.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Residuals",
                .SeriesType = Series.enumSeriesType.Point,
                .MarkerBorderColor = RxColor.FromGDI(Color.Silver),
                .MarkerBorderWidth = 2,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle})
            Return pl
        End Function

        ''' <summary>
        ''' Only Y1 is filled: hollow black circles for the data, then a light gray solid reference
        ''' line. The Y2 list stays empty.
        ''' </summary>
        Protected Overrides Function GetCDFPlot() As PlotStyle
            Dim pl = GetPlotStyle("CDF Plot")
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "CDF Data",
                .SeriesType = Series.enumSeriesType.Point,
              .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle})

            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "CDF Normal Distribution",
                .SeriesType = Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Color.LightGray),
                .LineStyle = LineDashStyle.Solid, .LineWidth = 2})

            Return pl
        End Function

        ''' <summary>
        ''' The histogram entry relies on marker border and fill colors plus a line color rather
        ''' than a marker shape. A silver solid line follows on Y1, and Y2 stays empty.
        ''' </summary>
        Protected Overrides Function GetHistogramPlot() As PlotStyle
            Dim pl = GetPlotStyle("Histogram Plot")
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Histogram Data",
                .SeriesType = Series.enumSeriesType.Histogram,
            .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Color.LightGray),
            .LineColor = RxColor.FromGDI(Color.LightGray)})
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "CDF Normal Distribution",
                .SeriesType = Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Color.Silver),
                .LineStyle = LineDashStyle.Solid, .LineWidth = 2})
            Return pl
        End Function

        ''' <summary>
        ''' Four slots per axis: Data, Inactive Data, Used Data and Reproduction. Y2 uses diamond
        ''' data markers and swaps the shades, with a black dashed line and dark gray reproduction
        ''' against silver and light gray on Y1.
        ''' </summary>
        Protected Overrides Function GetDRTSpectrumReproduction() As PlotStyle
            Dim pl = GetPlotStyle("DRT Spectrum Reproduction")

            pl.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Color.DarkGray),
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point
            })
            pl.SeriesStylesY1.Add(GetInactiveStyle)
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Used Data",
                .LineColor = RxColor.FromGDI(Color.Silver),
                .LineStyle = LineDashStyle.Dash, .LineWidth = 2, .SeriesType = Series.enumSeriesType.Line})
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Reproduction",
                                                            .LineColor = RxColor.FromGDI(Color.LightGray),
                                                            .LineStyle = LineDashStyle.Solid, .LineWidth = 2, .SeriesType = Series.enumSeriesType.Line})

            pl.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Color.Silver),
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Diamond,
                .SeriesType = Series.enumSeriesType.Point
            })
            pl.SeriesStylesY2.Add(GetInactiveStyle)
            pl.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Used Data",
                .LineColor = RxColor.FromGDI(Color.Black),
                .LineStyle = LineDashStyle.Dash, .LineWidth = 2, .SeriesType = Series.enumSeriesType.Line})
            pl.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Reproduction",
                                                            .LineColor = RxColor.FromGDI(Color.DarkGray),
                                                            .LineStyle = LineDashStyle.Solid, .LineWidth = 2, .SeriesType = Series.enumSeriesType.Line})
            Return pl

        End Function

        ''' <summary>
        ''' Y1 holds two entries, source magnitude points and a dashed simulated line. Y2 holds
        ''' three: small source phase points, hollow smoothed phase points and a dashed interpolated
        ''' line. The two lists therefore differ in length.
        ''' </summary>
        Protected Overrides Function GetZHitSpectrum() As PlotStyle
            Dim pl = GetPlotStyle("ZHit Spectrum Plot")

            pl.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = "Source |Z|",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Color.DarkGray),
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point})

            pl.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = "Simulated |Z|",
                .SeriesType = Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Color.DarkGray),
                                                               .LineStyle = LineDashStyle.Dash, .LineWidth = 2})

            pl.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = "Source Phase Angle",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Color.Silver),
                .MarkerSize = 5,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point})

            pl.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = "Smoothed Phase Angle",
                .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point})

            pl.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = "Interpolated PA",
                .SeriesType = Series.enumSeriesType.Line,
                 .LineColor = RxColor.FromGDI(Color.Black),
                .LineStyle = LineDashStyle.Dash,
                .LineWidth = 2})
            Return pl
        End Function

        ''' <summary>
        ''' The voltage takes Y1 slot 0 as a black dotted line, and the current lines follow from
        ''' slot 1.
        ''' </summary>
        Protected Overrides Function GetSinusSimPlot() As PlotStyle
            Dim pl = GetPlotStyle("Sinus-Sim Plot")
            pl.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = "AC Voltage",
                .SeriesType = Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Color.Black),
                .LineStyle = LineDashStyle.Dot, .LineWidth = 2})

            ' Skipping black, already used by the voltage, and starting i at 1 makes the names run
            ' from "AC Current 1" and the pattern index begin at lineStyles(1). Ten grays give
            ' nine currents at Y1 indices 1 to 9.
            Dim colors = GetStackColorList() _
                             .Skip(1)
            Dim lineStyles = GetLineStyles()
            Dim i As Integer = 1
            For Each color In colors
                pl.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = $"AC Current {i}",
                    .SeriesType = Series.enumSeriesType.Line,
                    .LineColor = color,
                    .LineStyle = lineStyles(i Mod lineStyles.Count), .LineWidth = 2})
                i += 1
            Next
            Return pl
        End Function

        ''' <summary>
        ''' Every plot builder starts here. Each call constructs a new GraphAreaStyle, so plot
        ''' styles never share area objects, and ScalingFactor is fixed at 1.
        ''' </summary>
        Protected Overrides Function GetPlotStyle(identifier As String) As PlotStyle
            Return New PlotStyle(GetGraphAreaStyle()) With {
                .Identifier = identifier,
                .ScalingFactor = 1
                }
        End Function

        ''' <summary>
        ''' All three axes come from the same call with black passed in. The graph's corner and
        ''' inner background colors are all white, which is why the stack grays stop short of white.
        ''' </summary>
        Protected Overrides Function GetGraphAreaStyle() As GraphAreaStyle
            Dim xAxis = GetAxisStyle(RxColor.FromGDI(Color.Black))
            Dim yAxis = GetAxisStyle(RxColor.FromGDI(Color.Black))
            Dim zAxis = GetAxisStyle(RxColor.FromGDI(Color.Black))
            Dim legendStyle = GetLegendStyle()
            Return New GraphAreaStyle(xAxis, yAxis, zAxis, legendStyle) With {
                .GraphBottomRightColor = RxColor.FromGDI(Color.White),
                .GraphInnerBackColor = RxColor.FromGDI(Color.White),
                .GraphTopLeftColor = RxColor.FromGDI(Color.White)}
        End Function

        Protected Overrides Function GetAxisStyle(originColor As RxColor) As AxisStyle
            Return New AxisStyle()
        End Function

        Protected Overrides Function GetLegendStyle() As LegendStyle
            Return New LegendStyle()
        End Function

        ''' <summary>
        ''' Factory for the Inactive Data slot: a white-filled circle with a silver border. Because
        ''' each call returns a new instance, GetMultiSpectrumPlot can change the Y2 copy's marker
        ''' and dash without touching Y1.
        ''' </summary>
        Private Shared Function GetInactiveStyle() As SeriesStyle
            Return New SeriesStyle() With {.Comment = "Inactive Data",
                .MarkerBorderColor = RxColor.FromGDI(Color.Silver),
                .MarkerBorderWidth = 2,
                .MarkerFillColor = RxColor.FromGDI(Color.White),
                .LineColor = RxColor.FromGDI(Color.Gray),
               .MarkerSize = 9,
                .MarkerStyle = Series.enumMarkerStyle.Circle,
                .SeriesType = Series.enumSeriesType.Point}
        End Function

        ''' <summary>
        ''' Factory for the Test Fit slot: a light gray solid line with transparent markers. It sits
        ''' at index 3 of the single spectrum lists.
        ''' </summary>
        Private Shared Function GetTestStyle() As SeriesStyle
            Return New SeriesStyle() With {.Comment = "Test Fit",
                .SeriesType = Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Color.LightGray),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderColor = RxColor.Transparent,
                .MarkerBorderWidth = 0,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 4,
                .MarkerStyle = Series.enumMarkerStyle.Circle}
        End Function

        ''' <summary>
        ''' Builds ten grays with equal RGB channels, i = 0, 25, ..., 225. The counter is a Byte;
        ''' after 225 the next value is 250, which still fits in a Byte and exceeds the limit, so
        ''' the loop ends without overflow. The lightest gray, 225, stays below the white
        ''' background.
        ''' </summary>
        Protected Overrides Function GetStackColorList() As List(Of RxColor)
            Dim l As New List(Of RxColor)
            For i As Byte = 0 To 225 Step 25
                l.Add(New RxColor(i, i, i))
            Next
            Return l
        End Function

        ''' <summary>
        ''' The first color is used for the main fit curve at width 2, and every remaining color
        ''' becomes a width 1 peak curve. colors(0) is read directly, so GetJwgColors must return at
        ''' least one entry.
        ''' </summary>
        Protected Overrides Function GETDRTPeakFitSingleStyle() As PlotStyle
            Dim pl = GetPlotStyle("DRT Peak Fit Curve for single result")
            Dim colors = GetJwgColors()
            Dim i = 0
            'fit curve
            pl.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Main fit curve",
                .LineColor = colors(i),
                .LineWidth = 2,
                .LineStyle = LineDashStyle.Dash,
                .SeriesType = Series.enumSeriesType.Line})

            ' i and index both advance from 1 in step, so peak names run from "Peak curve #1" to
            ' "Peak curve #" followed by Count - 1, matching the color index.
            i += 1
            ' peak curves
            For index = i To colors.Count - 1
                pl.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = $"Peak curve #{i}",
                    .LineColor = colors(index),
                    .LineWidth = 1,
                    .LineStyle = LineDashStyle.Dash,
                    .SeriesType = Series.enumSeriesType.Line})
                i += 1
            Next

            Return pl
        End Function


        ''' <summary>
        ''' Adds one dashed width 1 line per color, named from "Fit curve 1". The number of Y1 slots
        ''' equals the number of entries GetJwgColors returns.
        ''' </summary>
        Protected Overrides Function GETDRTPeakFitMultiStyle() As PlotStyle
            Dim pl = GetPlotStyle("DRT Peak Fit Curve for multiple results")
            Dim colors = GetJwgColors()
            Dim i = 0
            ' set color for series
            For Each color In colors
                pl.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = $"Fit curve {i + 1}",
                    .LineColor = color,
                    .LineWidth = 1,
                    .LineStyle = LineDashStyle.Dash,
                    .SeriesType = Series.enumSeriesType.Line})
                i += 1
            Next

            Return pl
        End Function

    End Class

End Namespace
