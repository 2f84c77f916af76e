' Defines the premade publication graph style: white background, transparent axis lines with
' gridlines turned off, Arial titles and labels, and series in black or stack colors. Every plot
' factory starts from GetPlotStyle, which wraps a freshly built GraphAreaStyle from
' GetGraphAreaStyle, GetAxisStyle and GetLegendStyle. Each factory then appends SeriesStyle
' entries to the Y1 and Y2 lists, where an entry's position is its series slot. Multi-series plots
' add one or more entries per color from GetStackColorList. Some factories reuse others: the
' circle view starts from the single spectrum plot and the scatter plot from the line-scatter
' plot.
Imports prilarix.jwGraph
Imports quasaNia
Imports LanteTix_Shared.GraphStylesv2

Namespace GraphStylesv2.DefaultStyles

    Public Class PublicationDefaultStyle
        Inherits BaseDefaultStyle

        ''' <summary>
        ''' By the time MyBase.New returns, the base constructor has already called every factory in
        ''' this class and filled PlotStyles, so the lines below only set descriptive metadata.
        ''' </summary>
        Sub New()
            MyBase.New

            Me.Name = "LanteTix Publication"
            Me.Description = "The default publication LanteTix graph style."

            ' Both timestamps are fixed constants, not the current time, so every instance reports
            ' the same creation and change values.
            Me.CreatedOn = New Date(2023, 7, 12, 14, 40, 19)
            Me.ChangedOn = New Date(2023, 7, 12, 14, 40, 19)

            ' The identifier is a constant string, so every instance of this style carries the
            ' same UniqueID.
            Me.UniqueID = "67081796-7103-4460-97ad-4c57e6dc3d18"
        End Sub

        ''' <summary>
        ''' Builds four entries per axis in a fixed order: measured data, inactive data, fit line,
        ''' test fit. GetCircleView removes index 3 to drop the test fit, so inserting or reordering
        ''' entries here changes what that plot keeps.
        ''' </summary>
        Protected Overrides Function GetSingleSpectrumPlot() As PlotStyle

            Dim plotstyle As PlotStyle = GetPlotStyle("Single Spectrum Plot")

            ' Data entries are hollow black-outlined diamonds of size 12, drawn as points only.
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Data",
                                                               .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                               .MarkerBorderWidth = 1,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 12,
                                                               .MarkerStyle = Series.enumMarkerStyle.Diamond,
                                                               .SeriesType = Series.enumSeriesType.Point})
            ' GetInactiveStyle builds a new object on each call, so the Y1 and Y2 inactive entries
            ' are separate instances.
            plotstyle.SeriesStylesY1.Add(GetInactiveStyle)
            ' The fit is line-only because its marker size and border width are 0 and its marker
            ' colors are transparent. Its width-3 line color comes from a fixed ARGB value.
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Fit",
                                                               .LineColor = RxColor.FromGDI(Color.FromArgb(-1342242816)),
                                                               .LineStyle = LineDashStyle.Solid, .LineWidth = 3,
                                                               .MarkerBorderColor = RxColor.Transparent,
                                                               .MarkerBorderWidth = 0,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 0,
                                                               .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                               .SeriesType = Series.enumSeriesType.Line})
            ' The test fit lands at index 3 of Y1, the position GetCircleView removes.
            plotstyle.SeriesStylesY1.Add(GetTestStyle)

            ' Y2 mirrors Y1 with up-triangles instead of diamonds and a different fixed ARGB fit
            ' color.
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Data",
                                                               .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                               .MarkerBorderWidth = 1,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 12,
                                                               .MarkerStyle = Series.enumMarkerStyle.TriangleUp_Filled,
                                                               .SeriesType = Series.enumSeriesType.Point})
            plotstyle.SeriesStylesY2.Add(GetInactiveStyle)
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Fit",
                                                               .LineColor = RxColor.FromGDI(Color.FromArgb(-1358954241)),
                                                               .LineStyle = LineDashStyle.Solid, .LineWidth = 3,
                                                               .MarkerBorderColor = RxColor.Transparent,
                                                               .MarkerBorderWidth = 0,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 0,
                                                               .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                               .SeriesType = Series.enumSeriesType.Line})
            plotstyle.SeriesStylesY2.Add(GetTestStyle)

            Return plotstyle
        End Function


        ''' <summary>
        ''' Produces three Y1 and three Y2 entries per stack color, in the order data, inactive,
        ''' fit. With the four fallback colors each axis gets twelve entries, and entries 3k to 3k+2
        ''' belong to color k.
        ''' </summary>
        Protected Overrides Function GetMultiSpectrumPlot() As PlotStyle

            Dim plotstyle As PlotStyle = GetPlotStyle("Multi Spectrum Plot")

            ' Template only: line and marker colors are left unset because DuplicateWithColor sets
            ' them on each copy.
            Dim y1DataStyle As New SeriesStyle With {.Comment = "Data",
                                                     .MarkerBorderWidth = 1,
                                                     .LineWidth = 2,
                                                     .MarkerSize = 9,
                                                     .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                     .SeriesType = Series.enumSeriesType.Point}
            ' Y1 keeps the inactive style exactly as GetInactiveStyle builds it.
            Dim y1InactiveStyle As SeriesStyle = GetInactiveStyle()
            Dim y1FitStyle As New SeriesStyle With {.Comment = "Fit",
                                                    .LineStyle = LineDashStyle.Solid,
                                                    .LineWidth = 2,
                                                    .MarkerBorderWidth = 0,
                                                    .MarkerSize = 4,
                                                    .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                    .SeriesType = Series.enumSeriesType.Line}

            Dim y2DataStyle As New SeriesStyle With {.Comment = "Data",
                                                     .MarkerBorderWidth = 1,
                                                     .LineWidth = 2,
                                                     .MarkerSize = 9,
                                                     .MarkerStyle = Series.enumMarkerStyle.Rectangle,
                                                     .SeriesType = Series.enumSeriesType.Point}
            ' The Y2 inactive template differs from Y1 only in rectangle markers and a dashed line
            ' style, changed on its own instance.
            Dim y2InactiveStyle As SeriesStyle = GetInactiveStyle()
            y2InactiveStyle.MarkerStyle = Series.enumMarkerStyle.Rectangle
            y2InactiveStyle.LineStyle = LineDashStyle.Dash
            ' The Y2 fit is dashed with rectangle markers, while the Y1 fit is solid with circles,
            ' so the two axes differ by dash and shape as well as by series color.
            Dim y2FitStyle As New SeriesStyle With {.Comment = "Fit",
                                                    .LineStyle = LineDashStyle.Dash,
                                                    .LineWidth = 2,
                                                    .MarkerBorderWidth = 0,
                                                    .MarkerSize = 4,
                                                    .MarkerStyle = Series.enumMarkerStyle.Rectangle,
                                                    .SeriesType = Series.enumSeriesType.Line}

            Dim stackCols As List(Of RxColor) = GetStackColorList()
            Dim i As Integer = 0
            ' The color is picked inside DuplicateWithColor from i. Because i runs from 0 to
            ' Count-1, i Mod Count equals i, so iteration k gets color k and a comment suffix of
            ' k+1.
            For Each col In stackCols

                Dim duplicate As SeriesStyle = BaseDefaultStyle.DuplicateWithColor(y1DataStyle, i, stackCols)
                ' Inactive copies are neither recolored nor numbered, so every color group repeats
                ' the same silver and gray style with the comment "Inactive Data".
                Dim duplicate2 As SeriesStyle = y1InactiveStyle.Duplicate
                Dim duplicate3 As SeriesStyle = BaseDefaultStyle.DuplicateWithColor(y1FitStyle, i, stackCols)
                Dim duplicate4 As SeriesStyle = BaseDefaultStyle.DuplicateWithColor(y2DataStyle, i, stackCols)
                Dim duplicate5 As SeriesStyle = y2InactiveStyle.Duplicate
                Dim duplicate6 As SeriesStyle = BaseDefaultStyle.DuplicateWithColor(y2FitStyle, i, stackCols)

                plotstyle.SeriesStylesY1.Add(duplicate)
                plotstyle.SeriesStylesY1.Add(duplicate2)
                plotstyle.SeriesStylesY1.Add(duplicate3)
                plotstyle.SeriesStylesY2.Add(duplicate4)
                plotstyle.SeriesStylesY2.Add(duplicate5)
                plotstyle.SeriesStylesY2.Add(duplicate6)
                i += 1
            Next
            Return plotstyle
        End Function

        Protected Overrides Function GetCircleView() As PlotStyle

            ' Starts from a complete single spectrum plot and only renames it, so any change to
            ' that plot's data, inactive or fit entries also shows up here.
            Dim plot As PlotStyle = GetSingleSpectrumPlot()
            plot.Identifier = "Circle View Plot"

            ' Index 3 is the test fit that GetSingleSpectrumPlot adds last on each axis; after
            ' removal both lists hold data, inactive and fit. RemoveAt needs at least four entries
            ' and throws ArgumentOutOfRangeException with fewer.
            plot.SeriesStylesY1.RemoveAt(3)
            plot.SeriesStylesY2.RemoveAt(3)

            'stack of colors
            Dim stack As IEnumerable(Of RxColor) = GetStackColorList().Skip(1)

            ' Object lines go only to Y1, one solid width-2 line per stack color after the first.
            ' With the four fallback colors this gives Object 1 to 3 in red, blue and forest
            ' green.
            Dim i As Integer = 0
            For Each col As RxColor In stack

                plot.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Object {0}", i + 1),
                                                          .LineColor = col,
                                                          .LineWidth = 2,
                                                          .SeriesType = Series.enumSeriesType.Line,
                                                          .LineStyle = LineDashStyle.Solid})

                i += 1
            Next

            Return plot
        End Function


        ''' <summary>
        ''' Adds one solid width-2 line per stack color on each axis. Y1 and Y2 entries are
        ''' identical and numbered "Series 1", "Series 2" and so on in stack order.
        ''' </summary>
        Protected Overrides Function GetMultiLinePlot() As PlotStyle

            Dim plot As PlotStyle = GetPlotStyle("Multi-Line Plot")

            Dim stackCols As List(Of RxColor) = GetStackColorList()
            Dim i As Integer = 0

            For Each col In stackCols

                plot.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Series {0}", i + 1),
                                                              .LineColor = col,
                                                              .LineWidth = 2,
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .SeriesType = Series.enumSeriesType.Line})
                plot.SeriesStylesY2.Add(New SeriesStyle With {.Comment = String.Format("Series {0}", i + 1),
                                                              .LineColor = col,
                                                              .LineWidth = 2,
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .SeriesType = Series.enumSeriesType.Line})

                i += 1
            Next
            Return plot
        End Function

        ''' <summary>
        ''' Builds the line-scatter plot and switches every entry on both axes to Point. The markers
        ''' are kept (circles on Y1, rectangles on Y2, brightness-adjusted borders), and the line
        ''' settings stay stored in the entries.
        ''' </summary>
        Protected Overrides Function GetMultiScatterPlot() As PlotStyle
            Dim msp As PlotStyle = GetMultiLineScatterPlot()
            For Each s As SeriesStyle In msp.SeriesStylesY1
                s.SeriesType = Series.enumSeriesType.Point
            Next
            For Each s As SeriesStyle In msp.SeriesStylesY2
                s.SeriesType = Series.enumSeriesType.Point
            Next
            ' The identifier is assigned after the call because GetMultiLineScatterPlot has
            ' already set its own.
            msp.Identifier = "Multi-Scatter Plot"
            Return msp
        End Function

        ''' <summary>
        ''' Adds one point-and-line entry per stack color on each axis. Line and marker fill use the
        ''' stack color, the marker border uses a brightness-adjusted version of it, and markers are
        ''' circles on Y1 and rectangles on Y2.
        ''' </summary>
        Protected Overrides Function GetMultiLineScatterPlot() As PlotStyle


            Dim plot As PlotStyle = GetPlotStyle("Multi-Line-Scatter Plot")

            Dim stackCols As List(Of RxColor) = GetStackColorList()
            Dim i As Integer = 0

            For Each col In stackCols

                ' Computed once per color and reused on both axes. The factor -0.2 matches the
                ' adjustment DuplicateWithColor applies to marker borders.
                Dim bcol As RxColor = RxColor.FromGDI(GeneralTools.modGeneralTools.ChangeColorBrightness(col.ToGDI, -0.2))

                plot.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Series {0}", i + 1),
                                                              .LineColor = col,
                                                              .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.PointLine,
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .MarkerBorderColor = bcol,
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = col,
                                                              .MarkerSize = 9,
                                                              .MarkerStyle = Series.enumMarkerStyle.Circle})
                plot.SeriesStylesY2.Add(New SeriesStyle With {.Comment = String.Format("Series {0}", i + 1),
                                                              .LineColor = col,
                                                              .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.PointLine,
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .MarkerBorderColor = bcol,
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = col,
                                                              .MarkerSize = 9,
                                                              .MarkerStyle = Series.enumMarkerStyle.Rectangle})

                i += 1
            Next
            Return plot
        End Function


        ''' <summary>
        ''' Represents each series as two separate entries instead of one PointLine: a solid line,
        ''' then size-7 markers. With four stack colors each axis gets eight entries, where entry 2k
        ''' is the line and 2k+1 the markers of color k.
        ''' </summary>
        Protected Overrides Function GetMultiLineMarkerPlot() As PlotStyle


            Dim plot As PlotStyle = GetPlotStyle("Multi-Line Marker Plot")

            Dim stackCols As List(Of RxColor) = GetStackColorList()
            Dim i As Integer = 0

            For Each col In stackCols

                Dim bcol As RxColor = RxColor.FromGDI(GeneralTools.modGeneralTools.ChangeColorBrightness(col.ToGDI, -0.2))

                plot.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Series {0}, Line", i + 1),
                                                              .LineColor = col,
                                                              .LineWidth = 2,
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .SeriesType = Series.enumSeriesType.Line})
                ' The marker entry sets no line color, width or dash style; it carries only fill,
                ' border and shape.
                plot.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Series {0}, Marker", i + 1),
                                                              .MarkerFillColor = col,
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerSize = 7,
                                                              .MarkerBorderColor = bcol,
                                                              .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                              .SeriesType = Series.enumSeriesType.Point})


                ' Y2 repeats the line-then-marker pair with rectangle markers instead of circles.
                plot.SeriesStylesY2.Add(New SeriesStyle With {.Comment = String.Format("Series {0}, Line", i + 1),
                                                              .LineColor = col,
                                                              .LineWidth = 2,
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .SeriesType = Series.enumSeriesType.Line})
                plot.SeriesStylesY2.Add(New SeriesStyle With {.Comment = String.Format("Series {0}, Marker", i + 1),
                                                              .MarkerFillColor = col,
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerSize = 7,
                                                              .MarkerBorderColor = bcol,
                                                              .MarkerStyle = Series.enumMarkerStyle.Rectangle,
                                                              .SeriesType = Series.enumSeriesType.Point})

                i += 1
            Next

            Return plot
        End Function


        ''' <summary>
        ''' Adds a single hollow-circle point series per axis, with a width-2 outline that is black
        ''' on Y1 and blue on Y2.
        ''' </summary>
        Protected Overrides Function GetResidualPlot() As PlotStyle

            Dim plotstyle As PlotStyle = GetPlotStyle("Residual Plot")


            'Residual y1
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Residuals",
                                                               .SeriesType = Series.enumSeriesType.Point,
                                                               .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                               .MarkerBorderWidth = 2,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 9,
                                                               .MarkerStyle = Series.enumMarkerStyle.Circle})
            'y2
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Residuals",
                                                               .SeriesType = Series.enumSeriesType.Point,
                                                               .MarkerBorderColor = RxColor.FromGDI(Color.Blue),
                                                               .MarkerBorderWidth = 2,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 9,
                                                               .MarkerStyle = Series.enumMarkerStyle.Circle})

            Return plotstyle

        End Function


        ''' <summary>
        ''' Fills only Y1: hollow black circles for the data followed by a solid red line. Y2 stays
        ''' empty.
        ''' </summary>
        Protected Overrides Function GetCDFPlot() As PlotStyle

            Dim plotstyle As PlotStyle = GetPlotStyle("CDF Plot")

            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "CDF Data",
                                                               .SeriesType = Series.enumSeriesType.Point,
                                                               .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                               .MarkerBorderWidth = 1,
                                                               .MarkerFillColor = RxColor.Transparent,
                                                               .MarkerSize = 9,
                                                               .MarkerStyle = Series.enumMarkerStyle.Circle})
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "CDF Normal Distribution",
                                                               .SeriesType = Series.enumSeriesType.Line,
                                                               .LineColor = RxColor.FromGDI(Color.Red),
                                                               .LineStyle = LineDashStyle.Solid,
                                                               .LineWidth = 2})

            Return plotstyle

        End Function

        ''' <summary>
        ''' Y1 holds the histogram series (light-gray fill and line, black border) followed by the
        ''' same solid red line entry as the CDF plot. Y2 stays empty.
        ''' </summary>
        Protected Overrides Function GetHistogramPlot() As PlotStyle

            Dim plotstyle As PlotStyle = GetPlotStyle("Histogram Plot")

            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Histogram Data",
                                                               .SeriesType = Series.enumSeriesType.Histogram,
                                                               .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                               .MarkerBorderWidth = 1,
                                                               .MarkerFillColor = RxColor.FromGDI(Color.LightGray),
                                                               .LineColor = RxColor.FromGDI(Color.LightGray)})
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "CDF Normal Distribution",
                                                               .SeriesType = Series.enumSeriesType.Line,
                                                               .LineColor = RxColor.FromGDI(Color.Red),
                                                               .LineStyle = LineDashStyle.Solid,
                                                               .LineWidth = 2})


            Return plotstyle

        End Function


        ''' <summary>
        ''' Adds four entries per axis: data, inactive data, used-data line and reproduction line.
        ''' Y1 uses diamonds, a dashed used-data line and a fixed ARGB reproduction color; Y2 uses
        ''' up-triangles, a dotted used-data line and red.
        ''' </summary>
        Protected Overrides Function GetDRTSpectrumReproduction() As PlotStyle
            Dim plotstyle As PlotStyle = GetPlotStyle("DRT Spectrum Reproduction")

            'Y1
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Data",
                                                              .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = RxColor.Transparent,
                                                              .MarkerSize = 12,
                                                              .MarkerStyle = Series.enumMarkerStyle.Diamond,
                                                              .SeriesType = Series.enumSeriesType.Point})
            plotstyle.SeriesStylesY1.Add(GetInactiveStyle)
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Used Data",
                                                              .LineColor = RxColor.FromGDI(Color.ForestGreen),
                                                              .LineStyle = LineDashStyle.Dash, .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.Line})
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Reproduction",
                                                              .LineColor = RxColor.FromGDI(Color.FromArgb(-1342242816)),
                                                              .LineStyle = LineDashStyle.Solid, .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.Line})

            'Y2
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Data",
                                                              .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = RxColor.Transparent,
                                                              .MarkerSize = 12,
                                                              .MarkerStyle = Series.enumMarkerStyle.TriangleUp_Filled,
                                                              .SeriesType = Series.enumSeriesType.Point})
            plotstyle.SeriesStylesY2.Add(GetInactiveStyle)
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Used Data",
                                                              .LineColor = RxColor.FromGDI(Color.ForestGreen), .LineStyle = LineDashStyle.Dot, .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.Line})
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Reproduction",
                                                              .LineColor = RxColor.FromGDI(Color.Red), .LineStyle = LineDashStyle.Solid, .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.Line})

            Return plotstyle
        End Function

        ''' <summary>
        ''' Y1 gets two entries (source points, simulated line), and Y2 gets three (source points,
        ''' smoothed points, dashed red interpolation line), all with fixed colors.
        ''' </summary>
        Protected Overrides Function GetZHitSpectrum() As PlotStyle
            Dim plotstyle As PlotStyle = GetPlotStyle("ZHit Spectrum Plot")

            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Source |Z|",
                                                              .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = RxColor.Transparent,
                                                              .MarkerSize = 12,
                                                              .MarkerStyle = Series.enumMarkerStyle.Diamond,
                                                              .SeriesType = Series.enumSeriesType.Point})
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Simulated |Z|",
                                                               .LineStyle = LineDashStyle.Solid,
                                                               .LineColor = RxColor.FromGDI(Color.FromArgb(-1342242816)),
                                                               .LineWidth = 2,
                                                               .SeriesType = Series.enumSeriesType.Line})


            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Source Phase Angle",
                                                              .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = RxColor.Transparent,
                                                              .MarkerSize = 12,
                                                              .MarkerStyle = Series.enumMarkerStyle.Rectangle,
                                                              .SeriesType = Series.enumSeriesType.Point})
            ' Matches the source phase angle entry except for marker size, 7 instead of 12.
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Smoothed Phase Angle",
                                                              .MarkerBorderColor = RxColor.FromGDI(Color.Black),
                                                              .MarkerBorderWidth = 1,
                                                              .MarkerFillColor = RxColor.Transparent,
                                                              .MarkerSize = 7,
                                                              .MarkerStyle = Series.enumMarkerStyle.Rectangle,
                                                              .SeriesType = Series.enumSeriesType.Point})
            plotstyle.SeriesStylesY2.Add(New SeriesStyle With {.Comment = "Interpolated PA",
                                                              .LineStyle = LineDashStyle.Dash,
                                                              .LineColor = RxColor.FromGDI(Color.Red),
                                                              .LineWidth = 2,
                                                              .SeriesType = Series.enumSeriesType.Line})


            Return plotstyle
        End Function

        ''' <summary>
        ''' The black dotted voltage entry is added first, so the current entries start at index 1
        ''' in Y1.
        ''' </summary>
        Protected Overrides Function GetSinusSimPlot() As PlotStyle
            Dim px As PlotStyle = GetPlotStyle("Sinus-Sim Plot")

            px.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "AC Voltage",
                                                        .LineStyle = LineDashStyle.Dot,
                                                        .LineColor = RxColor.FromGDI(Color.Black),
                                                        .LineWidth = 2,
                                                        .SeriesType = Series.enumSeriesType.Line})

            ' Skips the first stack color, so the currents take the remaining colors. i starts at
            ' 1, so comments read "AC Current 1" upward; with the four fallback colors there are
            ' three currents in red, blue and forest green.
            Dim currents As IEnumerable(Of RxColor) = GetStackColorList.Skip(1)
            Dim i As Integer = 1
            For Each cc In currents
                px.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("AC Current {0}", i),
                                                            .LineStyle = LineDashStyle.Solid,
                                                            .LineColor = cc,
                                                            .LineWidth = 2,
                                                            .SeriesType = Series.enumSeriesType.Line})
                i += 1
            Next

            Return px
        End Function

        ''' <summary>
        ''' Every factory starts here. Each call builds a new GraphAreaStyle through
        ''' GetGraphAreaStyle, so no two plot styles share axis or legend objects, and all get
        ''' ScalingFactor 1.
        ''' </summary>
        Protected Overrides Function GetPlotStyle(ByVal identifier As String) As PlotStyle
            Return New PlotStyle(GetGraphAreaStyle) With {.Identifier = identifier, .ScalingFactor = 1}
        End Function

        ''' <summary>
        ''' Builds three separate axis styles, each with black as the origin color, plus a default
        ''' legend, on white corner and inner colors with axis thickness 2.
        ''' </summary>
        Protected Overrides Function GetGraphAreaStyle() As GraphAreaStyle
            Dim xAsis As AxisStyle = GetAxisStyle(RxColor.FromGDI(Color.Black))
            Dim yAsis As AxisStyle = GetAxisStyle(RxColor.FromGDI(Color.Black))
            Dim yAsis2 As AxisStyle = GetAxisStyle(RxColor.FromGDI(Color.Black))
            Dim legend As LegendStyle = GetLegendStyle()

            Dim style As GraphAreaStyle = New GraphAreaStyle(xAsis, yAsis, yAsis2, legend) With {.GraphBottomRightColor = RxColor.FromGDI(Color.White),
                .GraphInnerBackColor = RxColor.FromGDI(Color.White),
                .GraphTopLeftColor = RxColor.FromGDI(Color.White),
                .AxisThickness = 2}

            Return style
        End Function

        ''' <summary>
        ''' originColor only colors the dotted width-2 gridlines, which are created but disabled
        ''' here; setting GridlinesEnabled would draw them in that color. The main axis line is
        ''' transparent with width 0.
        ''' </summary>
        Protected Overrides Function GetAxisStyle(ByVal originColor As RxColor) As AxisStyle

            ' Titles use regular Arial 22 and tick labels regular Arial 18.
            Dim titleFont As GraphFontStyle = New GraphFontStyle("Arial", 22, FontStyle.Regular)
            Dim mainLine As LineStyle = New LineStyle(RxColor.Transparent, 0, LineDashStyle.Solid)
            Dim gridLines As LineStyle = New LineStyle(originColor, 2, LineDashStyle.Dot)

            Dim labelfont As GraphFontStyle = New GraphFontStyle("Arial", 18, FontStyle.Regular)
            Dim ticks As AxisTickStyle = New AxisTickStyle(labelfont)

            Return New AxisStyle(titleFont, mainLine, gridLines, ticks) With {.GridlinesEnabled = False}
        End Function

        Protected Overrides Function GetLegendStyle() As LegendStyle
            Return New LegendStyle()
        End Function

        ''' <summary>
        ''' Shared factory that returns a new instance per call, so callers such as
        ''' GetMultiSpectrumPlot can change the result without touching other plots. It gives silver
        ''' hollow size-7 circles with a gray line color.
        ''' </summary>
        Private Shared Function GetInactiveStyle() As SeriesStyle
            Return New SeriesStyle With {.Comment = "Inactive Data",
                                         .MarkerBorderColor = RxColor.FromGDI(Color.Silver),
                                         .MarkerBorderWidth = 1,
                                         .MarkerFillColor = RxColor.Transparent,
                                         .LineColor = RxColor.FromGDI(Color.Gray),
                                         .MarkerSize = 7,
                                         .MarkerStyle = Series.enumMarkerStyle.Circle,
                                         .SeriesType = Series.enumSeriesType.Point}
        End Function

        ''' <summary>
        ''' A solid lime width-2 line with transparent markers. GetSingleSpectrumPlot places it at
        ''' index 3, which GetCircleView removes.
        ''' </summary>
        Private Shared Function GetTestStyle() As SeriesStyle
            Return New SeriesStyle With {.Comment = "Test Fit",
                                         .SeriesType = Series.enumSeriesType.Line,
                                         .LineColor = RxColor.FromGDI(Color.Lime),
                                         .LineStyle = LineDashStyle.Solid,
                                         .LineWidth = 2,
                                         .MarkerBorderColor = RxColor.Transparent,
                                         .MarkerBorderWidth = 0,
                                         .MarkerFillColor = RxColor.Transparent,
                                         .MarkerSize = 4,
                                         .MarkerStyle = Series.enumMarkerStyle.Circle}
        End Function


        ''' <summary>
        ''' The first color draws the main fit as a dashed width-2 line, and each further color adds
        ''' a thinner width-1 dashed peak curve. It reads GetJwgColors directly, so an override of
        ''' GetStackColorList does not affect this plot.
        ''' </summary>
        Protected Overrides Function GETDRTPeakFitSingleStyle() As PlotStyle
            Dim plotstyle As PlotStyle = GetPlotStyle("DRT Peak Fit Curve for single result")

            'stack of colors
            Dim stackCols As List(Of RxColor) = GetJwgColors()
            Dim i As Integer = 0

            ' Reading index 0 relies on GetJwgColors returning at least one color, which its
            ' four-color fallback guarantees when the default list is empty.
            plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = "Main fit curve",
                                                             .LineColor = stackCols(i),
                                                             .LineWidth = 2,
                                                             .LineStyle = LineDashStyle.Dash,
                                                             .SeriesType = Series.enumSeriesType.Line})
            i += 1

            ' i and k advance together from 1, so the comment number equals the color index: with
            ' four colors the peaks are "Peak curve #1" to "Peak curve #3".
            For k = i To stackCols.Count - 1

                plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Peak curve #{0}", i),
                                                             .LineColor = stackCols(k),
                                                             .LineWidth = 1,
                                                             .LineStyle = LineDashStyle.Dash,
                                                             .SeriesType = Series.enumSeriesType.Line})

                i += 1
            Next

            Return plotstyle
        End Function


        ''' <summary>
        ''' Adds one width-1 dashed line per color on Y1, numbered "Fit curve 1" upward. Like the
        ''' single-result style it reads GetJwgColors, not GetStackColorList.
        ''' </summary>
        Protected Overrides Function GETDRTPeakFitMultiStyle() As PlotStyle
            Dim plotstyle As PlotStyle = GetPlotStyle("DRT Peak Fit Curve for multiple results")

            'stack of colors
            Dim stackCols As List(Of RxColor) = GetJwgColors()
            Dim i As Integer = 0

            For Each col In stackCols

                plotstyle.SeriesStylesY1.Add(New SeriesStyle With {.Comment = String.Format("Fit curve {0}", i + 1),
                                                             .LineColor = col,
                                                             .LineWidth = 1,
                                                             .LineStyle = LineDashStyle.Dash,
                                                             .SeriesType = Series.enumSeriesType.Line})

                i += 1
            Next

            Return plotstyle
        End Function

        ''' <summary>
        ''' Produces the same list as the base GetJwgColors: the default colors in their order, or
        ''' black, red, blue and forest green when that list is empty. The result always has at
        ''' least one entry, and the multi-series factories here take their per-series colors from
        ''' it.
        ''' </summary>
        Protected Overrides Function GetStackColorList() As List(Of RxColor)
            Dim gdiCols As List(Of Color), stackCols As List(Of RxColor)

            gdiCols = SeriesCollection.GetDefaultColorList
            stackCols = New List(Of RxColor)

            If gdiCols.Count = 0 Then

                stackCols.AddRange({RxColor.FromGDI(Color.Black),
                                   RxColor.FromGDI(Color.Red),
                                   RxColor.FromGDI(Color.Blue),
                                   RxColor.FromGDI(Color.ForestGreen)})
            Else

                For Each col As Color In gdiCols
                    stackCols.Add(RxColor.FromGDI(col))
                Next
            End If

            Return stackCols
        End Function
    End Class


End Namespace
