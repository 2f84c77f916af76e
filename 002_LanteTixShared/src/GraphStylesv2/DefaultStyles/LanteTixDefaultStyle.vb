' Builds the built-in default graph style by overriding the plot factory methods of
' BaseDefaultStyle, with one method per plot kind. Each plot method starts from GetPlotStyle,
' which creates a new PlotStyle with a new GraphAreaStyle, and then appends SeriesStyle entries to
' the SeriesStylesY1 and SeriesStylesY2 lists. A series is matched to its style by its position in
' those lists, so the order of the Add calls sets which data gets which look. Plots with many
' series take one entry, or a fixed group of entries, per color from GetStackColorList or
' GetJwgColors, so the list length follows the palette size. GetCircleView and GetMultiScatterPlot
' reuse other plot methods and then adjust the result.
Imports System.Drawing
Imports jw
Imports prilarix.jwGraph
Imports quasaNia.GeneralTools
Imports LanteTix_Shared.Classes.Datatypes
Imports LanteTix_Shared.GraphStylesv2

Namespace GraphStylesv2.DefaultStyles
    ''' <summary>
    ''' The concrete default style. Each override returns a newly built object on every call, so a
    ''' caller can change the result without changing later results.
    ''' </summary>
    Public Class LanteTixDefaultStyle
        Inherits BaseDefaultStyle

        ''' <summary>
        ''' Sets the metadata that identifies this style. The UniqueID is a constant, so every
        ''' instance of this class reports the same identifier.
        ''' </summary>
        Public Sub New()
            Name = "LanteTix Default"
            Description = "The default LanteTix graph style."
            CreatedOn = New Date(2023, 7, 11, 10, 9, 13)
            ChangedOn = New Date(2023, 7, 11, 10, 9, 13)
            UniqueID = "d593fbef-f9d2-4d53-b7f4-3b9aff1de5bb"
        End Sub

#Region "Style for each Plot"
        ''' <summary>
        ''' Each axis gets the same four-slot layout: measured data at index 0, inactive points at
        ''' 1, the fit curve at 2 and the test fit at 3. GetCircleView relies on the test style
        ''' sitting at index 3.
        ''' </summary>
        Protected Overrides Function GetSingleSpectrumPlot() As PlotStyle
            ' The identifier string is stored on the PlotStyle and lets the plot kind be told
            ' apart from the others built in this class.
            Dim plotStyle As PlotStyle = GetPlotStyle("Single Spectrum Plot")

            ' Add real and imaginary data series styles
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .LineWidth = 2,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.MediumSlateBlue),
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })
            ' Index 1 holds inactive data as grey circles of the same size as the active markers,
            ' so excluded points stay visible but muted.
            plotStyle.SeriesStylesY1.Add(GetInactiveStyle())
            ' Index 2 is the fit. It is a PointLine series, which draws a blue line with small red
            ' circles at the fit points.
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Fit",
                .LineColor = RxColor.FromGDI(Drawing.Color.Blue),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderColor = RxColor.Transparent,
                .MarkerBorderWidth = 0,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.Red),
                .MarkerSize = 4,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.PointLine
            })

            ' Add test stype
            plotStyle.SeriesStylesY1.Add(GetTestStyle())


            ' Add phase data series styles
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.Orange),
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })
            ' GetInactiveStyle is called again instead of reusing the Y1 object, so the two axes
            ' hold separate instances.
            plotStyle.SeriesStylesY2.Add(GetInactiveStyle())
            ' The Y2 fit uses orange for both the line and the data markers, with brown for the
            ' small fit-point markers, so the phase axis can be told apart from the blue Y1 axis.
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Fit",
                .LineColor = RxColor.FromGDI(Drawing.Color.Orange),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderColor = RxColor.Transparent,
                .MarkerBorderWidth = 0,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.Brown),
                .MarkerSize = 4,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.PointLine
            })
            ' Add test stype
            plotStyle.SeriesStylesY2.Add(GetTestStyle())

            ' Each list now has exactly four entries. Adding an entry before the test style would
            ' shift it away from index 3, and GetCircleView would then remove the wrong entry.
            Return plotStyle
        End Function

        ''' <summary>
        ''' Builds templates without colors, then adds a three-entry group per stack color to each
        ''' axis. For color i, the Y1 entries sit at 3*i (data), 3*i+1 (inactive) and 3*i+2 (fit).
        ''' For example, with the four fallback colors each list has 12 entries, and the third
        ''' color's fit is at Y1 index 8.
        ''' </summary>
        Protected Overrides Function GetMultiSpectrumPlot() As PlotStyle
            ' The templates below leave marker and line colors unset, because the color is
            ' supplied per iteration by DuplicateWithColor.
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi Spectrum Plot")

            'Define the basic styles
            Dim dataStyleY1 As New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderWidth = 1,
                .LineWidth = 2,
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
                  }
            ' The Y1 inactive template gets no color from the loop. Each group uses the same grey
            ' look, copied through Duplicate.
            Dim inActiveStyle As SeriesStyle = GetInactiveStyle()
            ' Add fit style
            Dim FitStyleY2 As New SeriesStyle With {
                .Comment = "Fit",
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderWidth = 0,
                .MarkerSize = 4,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Line
                 }

            ' Y2 data markers are open circles. Together with the dashed Y2 lines, this keeps the
            ' two axes apart when both use the same color.
            Dim dataStyleY2 As New SeriesStyle With {
                    .Comment = "Data",
                    .MarkerBorderWidth = 1,
                    .LineWidth = 2,
                    .MarkerSize = 9,
                    .MarkerStyle = jwGraph.Series.enumMarkerStyle.CircleOpen,
                    .SeriesType = jwGraph.Series.enumSeriesType.Point
                }
            ' Uses a separate GetInactiveStyle call so that the open-marker and dash changes on
            ' the next lines do not reach inActiveStyle, which the Y1 groups use.
            Dim inActiveY2 As SeriesStyle = GetInactiveStyle()
            ' Open circles on the inactive Y2 entries match the open data markers on that axis.
            inActiveY2.MarkerStyle = jwGraph.Series.enumMarkerStyle.CircleOpen
            inActiveY2.LineStyle = LineDashStyle.Dash
            ' Add fit style
            Dim FitStyleY1 As New SeriesStyle With {
                .Comment = "Fit",
                .LineStyle = LineDashStyle.Dash,
                .LineWidth = 2,
                .MarkerBorderWidth = 0,
                .MarkerSize = 4,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.CircleOpen,
                .SeriesType = jwGraph.Series.enumSeriesType.Line
             }

            'Iterate for every color and add it to the series styles
            Dim colorList As List(Of RxColor) = GetStackColorList()

            ' index is the position of the current color in colorList. DuplicateWithColor receives
            ' it together with the list, so the index must rise in step with the loop.
            Dim index As Integer = 0
            ' One iteration per color. An empty colorList would leave both series lists empty.
            ' GetStackColorList always returns at least four colors.
            For Each color As RxColor In colorList
                ' Every slot is filled with the result of a Duplicate or DuplicateWithColor call,
                ' never with the template itself.
                Dim dataStyleCopy1 As SeriesStyle = DuplicateWithColor(dataStyleY1, index, colorList)
                ' The inactive entries are duplicated without a color index, so every group gets
                ' the same grey look.
                Dim inActiveStyleCopy As SeriesStyle = inActiveStyle.Duplicate
                Dim FitStyleCopyY2 As SeriesStyle = DuplicateWithColor(FitStyleY2, index, colorList)
                Dim dataStyleCopy2 As SeriesStyle = DuplicateWithColor(dataStyleY2, index, colorList)
                Dim inActiveStyleCopy2 As SeriesStyle = inActiveY2.Duplicate
                Dim FitStyleCopyY1 As SeriesStyle = DuplicateWithColor(FitStyleY1, index, colorList)

                ' The order of these Adds sets the data, inactive, fit positions within each
                ' three-entry group. Callers address series by these offsets.
                plotStyle.SeriesStylesY1.Add(dataStyleCopy1)
                plotStyle.SeriesStylesY1.Add(inActiveStyleCopy)
                plotStyle.SeriesStylesY1.Add(FitStyleCopyY2)
                plotStyle.SeriesStylesY2.Add(dataStyleCopy2)
                plotStyle.SeriesStylesY2.Add(inActiveStyleCopy2)
                plotStyle.SeriesStylesY2.Add(FitStyleCopyY1)

                ' Advances in step with the loop so the next group uses the next color position.
                index += 1
            Next

            ' Each axis list holds three times as many entries as there are stack colors.
            Return plotStyle
        End Function

        ''' <summary>
        ''' Starts from the single-spectrum layout, drops the test-fit slot, and appends one plain
        ''' line per extra object on Y1.
        ''' </summary>
        Protected Overrides Function GetCircleView() As PlotStyle
            ' Calls GetSingleSpectrumPlot directly, so any change to that method's layout carries
            ' over here.
            Dim plotStyle As PlotStyle = GetSingleSpectrumPlot()
            ' The identifier is overwritten because GetSingleSpectrumPlot names its result "Single
            ' Spectrum Plot". The two RemoveAt(3) calls around here drop the test style from each
            ' axis, leaving data, inactive and fit at indexes 0 to 2.
            plotStyle.Identifier = "Circle View Plot"

            'Remove the test styles
            plotStyle.SeriesStylesY1.RemoveAt(3)
            ' After removal, Y2 keeps three entries and gets nothing more. Only Y1 grows below.
            plotStyle.SeriesStylesY2.RemoveAt(3)

            'Add a line style in y1 for each further object
            Dim colorsToUse As IEnumerable(Of RxColor) = GetStackColorList.Skip(1)
            ' Skip(1) leaves out the first stack color. With the fallback palette, black is
            ' skipped and Object 1 to 3 get red, blue and forest green, at Y1 indexes 3 to 5.
            Dim idx As Integer = 0
            ' Object numbering starts at 1 because idx begins at 0 and the comment uses idx + 1.
            For Each col As RxColor In colorsToUse
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                    .Comment = $"Object {idx + 1}",
                    .LineColor = col,
                    .LineWidth = 2,
                    .SeriesType = jwGraph.Series.enumSeriesType.Line
                })
                ' idx only drives the label text. The color comes from the enumeration itself.
                idx += 1
            Next

            Return plotStyle
        End Function

        ''' <summary>
        ''' Adds one entry per stack color to each axis, at the same index in both lists. Y1 lines
        ''' are solid and Y2 lines are dashed, so a series plotted on both axes keeps its color and
        ''' differs only in dash style.
        ''' </summary>
        Protected Overrides Function GetMultiLinePlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi-Line Plot")

            'Iterate for every color and add it to the series styles
            Dim colorList As List(Of RxColor) = GetStackColorList()
            ' Used only to number the labels "Series 1", "Series 2" and so on.
            Dim index As Integer = 0
            ' Entry i in both lists uses colorList(i). With the fallback palette, the lists hold
            ' four entries: black, red, blue and forest green.
            For Each col As RxColor In colorList
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .LineColor = col,
                            .LineWidth = 2,
                            .LineStyle = LineDashStyle.Solid,
                            .SeriesType = jwGraph.Series.enumSeriesType.Line
                        })
                ' The dash on Y2 is the only difference from the Y1 entry above it.
                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .LineColor = col,
                            .LineWidth = 2,
                            .LineStyle = LineDashStyle.Dash,
                            .SeriesType = jwGraph.Series.enumSeriesType.Line
                        })
                index += 1
            Next

            Return plotStyle
        End Function

        ''' <summary>
        ''' Reuses the line-scatter layout and changes every entry to points only. Colors, marker
        ''' shapes and labels stay as they are, so series i looks the same in both plots apart from
        ''' the missing line.
        ''' </summary>
        Protected Overrides Function GetMultiScatterPlot() As PlotStyle
            ' Builds a new object through GetMultiLineScatterPlot, so changing its entries here
            ' does not affect other plots.
            Dim plotStyle As PlotStyle = GetMultiLineScatterPlot()

            ' Line color and dash settings stay stored on each entry, but a Point series type
            ' shows only the markers.
            For Each ss In plotStyle.SeriesStylesY1
                ss.SeriesType = jwGraph.Series.enumSeriesType.Point
            Next
            For Each ss In plotStyle.SeriesStylesY2
                ss.SeriesType = jwGraph.Series.enumSeriesType.Point
            Next

            ' Set after the call because GetMultiLineScatterPlot assigns its own identifier.
            plotStyle.Identifier = "Multi-Scatter Plot"

            Return plotStyle
        End Function

        ''' <summary>
        ''' Adds one PointLine entry per stack color to each axis. Y1 uses solid lines with filled
        ''' circles and Y2 uses dashed lines with open circles. Entry i on both axes shares
        ''' colorList(i).
        ''' </summary>
        Protected Overrides Function GetMultiLineScatterPlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi-Line-Scatter Plot")

            'Iterate for every color and add it to the series styles
            Dim colorList As List(Of RxColor) = GetStackColorList()
            ' Used only for the "Series n" labels, which start at 1.
            Dim index As Integer = 0
            For Each dataColor As RxColor In colorList
                ' The marker border is derived from the series color by a -0.2 brightness change
                ' passed to ChangeColorBrightness, going through the GDI color type and back. It
                ' is computed once and shared by the Y1 and Y2 entries of this color.
                Dim markerBorderColor As RxColor = RxColor.FromGDI(modGeneralTools.ChangeColorBrightness(dataColor.ToGDI(), -0.2F))
                ' The same color is used for the line and the marker fill, so line and points read
                ' as one series.
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .LineColor = dataColor,
                            .LineWidth = 2,
                            .SeriesType = jwGraph.Series.enumSeriesType.PointLine,
                            .LineStyle = LineDashStyle.Solid,
                            .MarkerBorderColor = markerBorderColor,
                            .MarkerBorderWidth = 1,
                            .MarkerFillColor = dataColor,
                            .MarkerSize = 9,
                            .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle
                        })
                ' Same color and border as the Y1 entry. The dashed line and open circle marker
                ' set the Y2 axis apart.
                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .LineColor = dataColor,
                            .LineWidth = 2,
                            .SeriesType = jwGraph.Series.enumSeriesType.PointLine,
                            .LineStyle = LineDashStyle.Dash,
                            .MarkerBorderColor = markerBorderColor,
                            .MarkerBorderWidth = 1,
                            .MarkerFillColor = dataColor,
                            .MarkerSize = 9,
                            .MarkerStyle = jwGraph.Series.enumMarkerStyle.CircleOpen
                        })
                index += 1
            Next

            Return plotStyle
        End Function

        ''' <summary>
        ''' Unlike the line-scatter plot, each color gets two entries per axis: a plain line
        ''' followed by a separate point series. Color i therefore sits at indexes 2*i (line) and
        ''' 2*i+1 (markers). With four colors each list has eight entries.
        ''' </summary>
        Protected Overrides Function GetMultiLineMarkerPlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Multi-Line Marker Plot")

            'Iterate for every color and add it to the series styles
            Dim colorList As List(Of RxColor) = GetStackColorList()
            ' Both entries of a color carry the same "Series n" label, so the label alone does not
            ' identify one entry.
            Dim index As Integer = 0
            For Each dataColor As RxColor In colorList
                ' The darker border is shared by the Y1 and Y2 marker entries of this color.
                Dim markerBorderColor As RxColor = RxColor.FromGDI(modGeneralTools.ChangeColorBrightness(dataColor.ToGDI(), -0.2F))
                ' The line entry sets no marker properties. Its Line series type draws no points.
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .LineColor = dataColor,
                            .LineWidth = 2,
                            .SeriesType = jwGraph.Series.enumSeriesType.Line
                        })
                ' Marker entry with 7-pixel filled circles, smaller than the 9-pixel markers used
                ' elsewhere in this class.
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .MarkerFillColor = dataColor,
                            .MarkerBorderWidth = 1,
                            .MarkerSize = 7,
                            .MarkerBorderColor = markerBorderColor,
                            .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                            .SeriesType = jwGraph.Series.enumSeriesType.Point
                        })
                ' The Y2 line is not dashed here, unlike in the other multi-series plots. Open
                ' markers are the only difference between the axes.
                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .LineColor = dataColor,
                            .LineWidth = 2,
                            .SeriesType = jwGraph.Series.enumSeriesType.Line
                        })
                ' Open circle markers on Y2, paired with the line entry just added.
                plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                            .Comment = $"Series {index + 1}",
                            .MarkerFillColor = dataColor,
                            .MarkerBorderWidth = 1,
                            .MarkerSize = 7,
                            .MarkerBorderColor = markerBorderColor,
                            .MarkerStyle = jwGraph.Series.enumMarkerStyle.CircleOpen,
                            .SeriesType = jwGraph.Series.enumSeriesType.Point
                        })
                index += 1
            Next

            Return plotStyle
        End Function

        ''' <summary>
        ''' One marker-only entry per axis for residual points. Crosses on Y1 and XCircle markers on
        ''' Y2, both with transparent fills, keep the axes apart without color alone.
        ''' </summary>
        Protected Overrides Function GetResidualPlot() As PlotStyle
            Dim plotStyle As PlotStyle = GetPlotStyle("Residual Plot")

            ' A border width of 2 makes the outline-only cross readable, since the fill is
            ' transparent.
            plotStyle.SeriesStylesY1.Add(
                New SeriesStyle() With {
              .Comment = "Residuals",
              .SeriesType = jwGraph.Series.enumSeriesType.Point,
              .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
              .MarkerBorderWidth = 2,
              .MarkerFillColor = RxColor.Transparent,
              .MarkerSize = 9,
              .MarkerStyle = jwGraph.Series.enumMarkerStyle.Cross}
                )
            ' The Y2 residual is orange, matching the orange Y2 data in the spectrum plots.
            plotStyle.SeriesStylesY2.Add(
                New SeriesStyle() With {
              .Comment = "Residuals",
              .SeriesType = jwGraph.Series.enumSeriesType.Point,
              .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Orange),
              .MarkerBorderWidth = 2,
              .MarkerFillColor = RxColor.Transparent,
              .MarkerSize = 9,
              .MarkerStyle = jwGraph.Series.enumMarkerStyle.XCircle
                }
                )

            Return plotStyle
        End Function

        ''' <summary>
        ''' Only Y1 is filled: index 0 holds the data points and index 1 holds the red reference
        ''' curve. Y2 stays empty.
        ''' </summary>
        Protected Overrides Function GetCDFPlot() As PlotStyle
            ' GetPlotStyle still gives this plot the shared graph-area style, even though only one
            ' axis gets series.
            Dim plotStyle As PlotStyle = GetPlotStyle("CDF Plot")

            'Add CDF data series
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "CDF Data",
                .SeriesType = jwGraph.Series.enumSeriesType.Point,
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle
             })

            'Add normal distribution series
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "CDF Normal Distribution",
                .SeriesType = jwGraph.Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Drawing.Color.Red),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2
             })

            ' Two Y1 entries, zero Y2 entries.
            Return plotStyle
        End Function

        ''' <summary>
        ''' Uses the same two-entry Y1 layout as the CDF plot: bars at index 0 and a red line at
        ''' index 1. The bar entry sets both marker and line colors to the same slate blue.
        ''' </summary>
        Protected Overrides Function GetHistogramPlot() As PlotStyle
            ' Y2 gets no entries in this plot.
            Dim plotStyle As PlotStyle = GetPlotStyle("Histogram Plot")

            'Add histogram data series as bar series
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Histogram Data",
                .SeriesType = jwGraph.Series.enumSeriesType.Histogram,
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.MediumSlateBlue),
                .LineColor = RxColor.FromGDI(Drawing.Color.MediumSlateBlue)
             })

            'Add normal distribution series
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "CDF Normal Distribution",
                .SeriesType = jwGraph.Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Drawing.Color.Red),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2
             })

            ' The second entry uses the same label text as in the CDF plot.
            Return plotStyle
        End Function

        ''' <summary>
        ''' Each axis gets four entries in the same order: data (0), inactive (1), used data (2) and
        ''' reproduction (3). The first two slots match the single-spectrum layout, so the data and
        ''' inactive series line up with those plots.
        ''' </summary>
        Protected Overrides Function GetDRTSpectrumReproduction() As PlotStyle
            ' A fresh plot style. Nothing is shared with GetSingleSpectrumPlot apart from matching
            ' entry values.
            Dim plotStyle As PlotStyle = GetPlotStyle("DRT Spectrum Reproduction")

            'Add real and imaginary data series styles
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.MediumSlateBlue),
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })
            ' The inactive slot at index 1 uses a new instance for this axis.
            plotStyle.SeriesStylesY1.Add(GetInactiveStyle())
            ' Used data on Y1 is a dashed magenta line with no markers.
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Used Data",
                .LineColor = RxColor.FromGDI(Color.Magenta),
                .LineStyle = LineDashStyle.Dash,
                .LineWidth = 2,
                .SeriesType = jwGraph.Series.enumSeriesType.Line
            })
            ' The red solid reproduction line is identical on both axes, at index 3.
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Reproduction",
                .LineColor = RxColor.FromGDI(Drawing.Color.Red),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .SeriesType = jwGraph.Series.enumSeriesType.Line
            })

            'Add reconstruction data series styles
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Data",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.Orange),
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })
            ' A separate inactive instance for Y2, again at index 1.
            plotStyle.SeriesStylesY2.Add(GetInactiveStyle())
            ' On Y2 the used-data line is solid forest green, unlike the dashed magenta one on Y1.
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Used Data",
                .LineColor = RxColor.FromGDI(Color.ForestGreen),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .SeriesType = jwGraph.Series.enumSeriesType.Line
            })
            ' Last slot on Y2. Anything appended after it would take index 4.
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Reproduction",
                .LineColor = RxColor.FromGDI(Drawing.Color.Red),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .SeriesType = jwGraph.Series.enumSeriesType.Line
            })

            Return plotStyle
        End Function

        ''' <summary>
        ''' The two axes have different lengths: Y1 holds source and simulated magnitude (2
        ''' entries), and Y2 holds source, smoothed and interpolated phase (3 entries).
        ''' </summary>
        Protected Overrides Function GetZHitSpectrum() As PlotStyle
            ' Series are matched by position, so the order below fixes which curve gets which
            ' look.
            Dim plotStyle As PlotStyle = GetPlotStyle("ZHit Spectrum Plot")

            'Add source magnitude data series style
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Source |Z|",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.MediumSlateBlue),
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })

            'Add simulated magnitude series style
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "Simulated |Z|",
                .SeriesType = jwGraph.Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Drawing.Color.Blue),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2
            })

            'Add source phase data series style
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Source Phase Angle",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.FromGDI(Drawing.Color.Orange),
                .MarkerSize = 5,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })

            'Add smoothed phase data series style
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Smoothed Phase Angle",
                .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Black),
                .MarkerBorderWidth = 1,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 9,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                .SeriesType = jwGraph.Series.enumSeriesType.Point
            })
            ' The interpolated phase is an orange line at Y2 index 2. It follows the source phase
            ' points at index 0, which are 5-pixel orange markers, and the smoothed points at
            ' index 1, which are 9-pixel hollow black markers.
            plotStyle.SeriesStylesY2.Add(New SeriesStyle With {
                .Comment = "Interpolated PA",
                .SeriesType = jwGraph.Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Drawing.Color.Orange),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2
            })

            Return plotStyle
        End Function

        ''' <summary>
        ''' The voltage line sits at Y1 index 0, and current lines follow from index 1, one per
        ''' stack color except the first. With the fallback palette, AC Current 1 to 3 get red, blue
        ''' and forest green.
        ''' </summary>
        Protected Overrides Function GetSinusSimPlot() As PlotStyle
            ' Only Y1 gets entries in this plot.
            Dim plotStyle As PlotStyle = GetPlotStyle("Sinus-Sim Plot")

            'Add voltage data series style
            plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                .Comment = "AC Voltage",
                .SeriesType = jwGraph.Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Drawing.Color.Black),
                .LineStyle = LineDashStyle.Dot,
                .LineWidth = 2
            })

            'Add current series
            Dim colorList As IEnumerable(Of RxColor) = GetStackColorList.Skip(1)
            ' index starts at 1, so current labels begin at "AC Current 1", and each current's
            ' label number equals its list position.
            Dim index As Integer = 1
            ' Skip(1) avoids the first stack color. With the fallback palette, that is black,
            ' which the dotted voltage line already uses.
            For Each col As RxColor In colorList
                ' Solid lines tell currents apart from the dotted voltage line, whatever the
                ' colors.
                plotStyle.SeriesStylesY1.Add(New SeriesStyle With {
                    .Comment = $"AC Current {index}",
                    .SeriesType = jwGraph.Series.enumSeriesType.Line,
                    .LineColor = col,
                    .LineStyle = LineDashStyle.Solid,
                    .LineWidth = 2
                })
                index += 1
            Next

            Return plotStyle
        End Function
#End Region

#Region "Styles for general plot parts"
        ''' <summary>
        ''' Every plot method starts here, and each call gets its own new GraphAreaStyle from
        ''' GetGraphAreaStyle. Plot styles therefore never share an area-style object. ScalingFactor
        ''' is set to 1 for every plot.
        ''' </summary>
        Protected Overrides Function GetPlotStyle(identifier As String) As PlotStyle
            ' Identifier is assigned after construction through With. Methods that reuse another
            ' plot's result overwrite it later.
            Return New PlotStyle(GetGraphAreaStyle()) With {
                .Identifier = identifier,
                .ScalingFactor = 1
                  }
        End Function

        ''' <summary>
        ''' Builds a new set of axis and legend styles per call, passing blue for the left and right
        ''' axes and red for the bottom axis.
        ''' </summary>
        Protected Overrides Function GetGraphAreaStyle() As GraphAreaStyle
            ' Left and right are built by separate GetAxisStyle calls, so they are different
            ' objects even though they get the same color.
            Dim leftStyle As AxisStyle = GetAxisStyle(RxColor.FromGDI(Drawing.Color.Blue))
            Dim rightStyle As AxisStyle = GetAxisStyle(RxColor.FromGDI(Drawing.Color.Blue))
            ' The bottom axis is the only one given red.
            Dim bottomStyle As AxisStyle = GetAxisStyle(RxColor.FromGDI(Drawing.Color.Red))
            Dim legendStyle As LegendStyle = GetLegendStyle()

            Return New GraphAreaStyle(leftStyle, rightStyle, bottomStyle, legendStyle)
        End Function
        ''' <summary>
        ''' Returns a new default AxisStyle on every call.
        ''' </summary>
        Protected Overrides Function GetAxisStyle(originColor As Classes.Datatypes.RxColor) As AxisStyle
            Return New AxisStyle
        End Function
        ''' <summary>
        ''' Returns a new default LegendStyle, so every plot starts with default legend settings.
        ''' </summary>
        Protected Overrides Function GetLegendStyle() As LegendStyle
            Return New LegendStyle
        End Function
#End Region
#Region "Predefined styles"
        ''' <summary>
        ''' Shared and returning a new object on each call, so callers may change the result, as
        ''' GetMultiSpectrumPlot does for Y2, without affecting other plots.
        ''' </summary>
        Private Shared Function GetInactiveStyle() As SeriesStyle
            ' Silver border, light grey fill and 9-pixel circles: the same size as active data
            ' markers, so inactive points take the same space.
            Return New SeriesStyle With {
                            .Comment = "Inactive Data",
                            .MarkerBorderColor = RxColor.FromGDI(Drawing.Color.Silver),
                            .MarkerBorderWidth = 2,
                            .MarkerFillColor = RxColor.FromGDI(Drawing.Color.LightGray),
                            .MarkerSize = 9,
                            .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle,
                            .SeriesType = jwGraph.Series.enumSeriesType.Point
                }
        End Function
        ''' <summary>
        ''' Lime solid line with transparent, zero-width markers. With no SeriesType of Point or
        ''' PointLine set explicitly beyond Line, only the line shows. It is added as the last
        ''' (fourth) entry in the single-spectrum plot.
        ''' </summary>
        Private Shared Function GetTestStyle() As SeriesStyle
            Return New SeriesStyle With {
                .Comment = "Test Fit",
                .SeriesType = jwGraph.Series.enumSeriesType.Line,
                .LineColor = RxColor.FromGDI(Drawing.Color.Lime),
                .LineStyle = LineDashStyle.Solid,
                .LineWidth = 2,
                .MarkerBorderColor = RxColor.Transparent,
                .MarkerBorderWidth = 0,
                .MarkerFillColor = RxColor.Transparent,
                .MarkerSize = 4,
                .MarkerStyle = jwGraph.Series.enumMarkerStyle.Circle
            }
        End Function


        ''' <summary>
        ''' Palette for all multi-series plots. It converts each color from
        ''' SeriesCollection.GetDefaultColorList in order, or falls back to black, red, blue and
        ''' forest green when that list is empty. The result is a new list each call, so callers
        ''' that use Skip(1) or index into it cannot change it for others.
        ''' </summary>
        Protected Overrides Function GetStackColorList() As List(Of RxColor)
            ' The library's default series colors decide how many entries the multi-series plots
            ' create.
            Dim defaultColorList As List(Of Color) = SeriesCollection.GetDefaultColorList()
            Dim outputList As New List(Of RxColor)

            ' Empty-list fallback. The result always has at least four colors in this case, so
            ' plots built from it always get series entries.
            If defaultColorList.Count = 0 Then
                outputList.AddRange({RxColor.FromGDI(Color.Black),
                                            RxColor.FromGDI(Drawing.Color.Red),
                                            RxColor.FromGDI(Drawing.Color.Blue),
                                            RxColor.FromGDI(Drawing.Color.ForestGreen)})
            Else
                ' Order is kept, so stack index i is the library's i-th default color.
                For Each col As Color In defaultColorList
                    outputList.Add(RxColor.FromGDI(col))
                Next
            End If

            ' Callers rely on position: index 0 is the first color, and several plots skip exactly
            ' that entry.
            Return outputList
        End Function
#End Region


        ''' <summary>
        ''' Returns the plot style for the DRT Peak Fit Curve Plot for a single peak fit
        ''' </summary>
        ''' <returns></returns>
        Protected Overrides Function GETDRTPeakFitSingleStyle() As PlotStyle
            ' Layout is one thick main curve at Y1 index 0, followed by one thin curve per peak
            ' from index 1 on, all dashed and all on Y1.
            Dim outputStyle As PlotStyle = GetPlotStyle("DRT Peak Fit Curve for single result")
            ' Requires at least one color, because the main curve reads usedColorList(0) and List
            ' indexing throws ArgumentOutOfRangeException on an empty list.
            Dim usedColorList As List(Of RxColor) = GetJwgColors()
            ' iterator serves as both the color position and the peak label number.
            Dim iterator As Integer = 0

            'Main fit curve
            outputStyle.SeriesStylesY1.Add(
                New SeriesStyle() With {
                    .Comment = "Main fit curve",
                    .LineColor = usedColorList(iterator).SetAlpha(128),
                    .LineWidth = 3,
                    .LineStyle = LineDashStyle.Dash,
                    .SeriesType = Series.enumSeriesType.Line
                }
            )

            'Curve styles for each fit
            iterator += 1
            ' Starts at color 1 because color 0 is taken by the main curve. With n colors this
            ' adds n - 1 peak curves, for n entries in total.
            For i = iterator To usedColorList.Count - 1
                ' iterator equals i here, so "Peak curve #1" uses color 1. The peak number and
                ' color index stay aligned with the entry's list position.
                outputStyle.SeriesStylesY1.Add(New SeriesStyle With {
                    .Comment = $"Peak curve #{iterator}",
                    .LineColor = usedColorList(i),
                    .LineWidth = 1,
                    .LineStyle = LineDashStyle.Dash,
                    .SeriesType = Series.enumSeriesType.Line
                    }
                )
                ' Kept in step with i so the next label matches the next color.
                iterator += 1
            Next

            Return outputStyle
        End Function

        ''' <summary>
        ''' Returns the plot style for the DRT Peak Fit Curve Plot for a multiple peak fits
        ''' </summary>
        ''' <returns></returns>
        Protected Overrides Function GETDRTPeakFitMultiStyle() As PlotStyle
            ' One dashed, 3-pixel, half-alpha curve per available color, at Y1 index i for color
            ' i. This is the same look as the main curve in the single-result style, repeated for
            ' each result.
            Dim outputStyle As PlotStyle = GetPlotStyle("DRT Peak Fit Curve for multiple results")
            ' The number of colors sets how many results get a style. An empty list gives a plot
            ' style with no series entries.
            Dim usedColorList As List(Of RxColor) = GetJwgColors()
            Dim iterator As Integer = 0
            ' The colors are the same as in the single-result style, but all of them are used for
            ' the main result curves, with no separate peak curves.
            For Each col As RxColor In usedColorList
                ' Labels are numbered from 1 through iterator + 1, so entry i is "Fit curve i+1".
                outputStyle.SeriesStylesY1.Add(New SeriesStyle With {
                    .Comment = $"Fit curve {iterator + 1}",
                    .LineColor = col.SetAlpha(128),
                    .LineWidth = 3,
                    .LineStyle = LineDashStyle.Dash,
                    .SeriesType = Series.enumSeriesType.Line
                }
                    )
                iterator += 1
            Next

            Return outputStyle
        End Function

    End Class
End Namespace
