' Converts an old impedance plot style into a version-2 GraphStyleDefinition made of one shared
' area style and a fixed list of named plot styles. ConvertStyle first builds the area style
' through the legend, axis and tick converters, and then passes it to every plot builder. Each
' builder starts from GetBaseStyle or from another builder, then fills the Y1 and Y2 series-style
' lists. Builders for multi-series plots add one entry per colour in the source's stack colour
' list, so the length of that list sets how many series they get.
Imports quasaNia.GeneralTools
Namespace GraphStylesv2
Public Class GraphStyleConverter

#Region " Style Conversion "
    Public Function ConvertStyle(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle) As GraphStyleDefinition

        ' The area style is built once here and the same value goes to every plot style below, so
        ' all plots share one set of axis, legend and background settings.
        Dim aStyle = ConvertAreaStyle(style)

        Dim aGS = GraphStyleDefinition.Empty

        aGS.Description = style.Description
        aGS.Name = style.Name
        ' The result is a user style, not a premade one.
        aGS.IsPremade = False

        ' Every graph name in the collection gets an assignment to its default style key, so
        ' graph-to-style mapping does not depend on the source style.
        Dim graphnames = GraphNameCollection.GetCollection
        For Each n In graphnames
            aGS.PlotAssignments.Add(New PlotAssignment(n.Key, n.DefaultStyleKey))
        Next

        ' Plot styles are added in this fixed order. Each one carries its own Identifier string,
        ' which is how the entries are told apart.
        aGS.PlotStyles.Add(GetSingleSpectrumPlot(style, aStyle))
        aGS.PlotStyles.Add(GetMultiSpectrumPlot(style, aStyle))
        aGS.PlotStyles.Add(GetCircleView(style, aStyle))
        aGS.PlotStyles.Add(GetMultiLinePlot(style, aStyle))
        aGS.PlotStyles.Add(GetMultiScatterPlot(style, aStyle))
        aGS.PlotStyles.Add(GetMultiLineScatterPlot(style, aStyle))
        aGS.PlotStyles.Add(GetMultiLineMarkerPlot(style, aStyle))
        aGS.PlotStyles.Add(GetDRTSpectrumReproduction(style, aStyle))
        aGS.PlotStyles.Add(GetResidualPlot(style, aStyle))
        aGS.PlotStyles.Add(GetCDFPlot(style, aStyle))
        aGS.PlotStyles.Add(GetHistogramPlot(style, aStyle))
        aGS.PlotStyles.Add(GetZHitSpectrum(style, aStyle))
        aGS.PlotStyles.Add(GetSinusSimPlot(style, aStyle))

        Return aGS
    End Function

#End Region


#Region " Area "
    ''' <summary>
    ''' Builds the area style from the legend font and the three axis styles. The colours go through
    ''' RxColor.FromGDI. The graph title is always set empty.
    ''' </summary>
    Private Function ConvertAreaStyle(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle) As GraphAreaStyle

        Dim aLegendStyle = ConvertLegendStyle(style)
        Dim aXAxisStyle = ConvertAxisStyle(style.XAxisStyle)
        Dim aY1AxisStyle = ConvertAxisStyle(style.Y1AxisStyle)
        Dim aY2AxisStyle = ConvertAxisStyle(style.Y2AxisStyle)

        Return New GraphAreaStyle(aXAxisStyle, aY1AxisStyle, aY2AxisStyle, aLegendStyle) With {
            .AxisThickness = style.AxisThickness,
            .GraphBottomRightColor = RxColor.FromGDI(style.GraphBottomRightColor),
            .GraphInnerBackColor = RxColor.FromGDI(style.GraphInnerBackColor),
            .GraphTopLeftColor = RxColor.FromGDI(style.GraphTopLeftColor),
            .GraphTitle = String.Empty
            }
    End Function
#End Region

#Region " Legend "
    ''' <summary>
    ''' Only the font comes from the source style. Position, visibility, the always-open flag and
    ''' the title are fixed values.
    ''' </summary>
    Private Function ConvertLegendStyle(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle) As LegendStyle
        Return New LegendStyle(GetFontStyle(style.LegendFont)) With {
            .LegendAlwaysOpen = False,
            .LegendPosition = prilarix.jwGraph.Legend.enumLegendPosition.TopRight,
            .LegendVisible = True,
            .Title = String.Empty,
            .TitleVisible = True}
    End Function
#End Region


#Region " Axis "
    ''' <summary>
    ''' One converter serves the X, Y1 and Y2 axes. The gridline and origin line each become a
    ''' LineStyle built from their own colour, width and dash settings.
    ''' </summary>
    Private Function ConvertAxisStyle(ByVal style As ImpedanceGraphing.GraphStyle.AxisStyle) As AxisStyle


        Dim aTickStyle = ConvertTickStyle(style)
        Dim aTitleFont = GetFontStyle(style.AxisTitleFont)
        Dim aGridLine = GetLineStyle(style.GridlineColor, style.GridlineThickness, style.GridlineStyle)
        Dim aOriginLine = GetLineStyle(style.Origincolor, style.OriginLineWidth, style.OriginLineStyle)

        Return New AxisStyle(aTitleFont, aGridLine, aOriginLine, aTickStyle) With {
            .AxisColor = RxColor.FromGDI(style.Axiscolor),
            .GridlinesEnabled = style.GridlinesEnabled,
            .OriginLineEnabled = style.ShowOriginLine,
            .TitleColor = RxColor.FromGDI(style.TitleColor)}
    End Function

    Private Function ConvertTickStyle(ByVal style As ImpedanceGraphing.GraphStyle.AxisStyle) As AxisTickStyle
        Dim aTickFont = GetFontStyle(style.TicklabelFont)
        Return New AxisTickStyle(aTickFont) With {
            .Color = RxColor.FromGDI(style.Tickcolor),
            .NumberFormat = CType(style.TickNumberFormat, NumberFormat)
            }
    End Function
#End Region


#Region " Helper Functions "

    ''' <summary>
    ''' Keeps only the family name, the size in points and the style flags of the GDI font.
    ''' </summary>
    Private Function GetFontStyle(ByVal f As Font) As GraphFontStyle
        Return New GraphFontStyle(f.Name, f.SizeInPoints, f.Style)
    End Function
    Private Function GetLineStyle(ByVal color As Color, ByVal thickness As Single, ByVal dashStyle As Drawing2D.DashStyle) As LineStyle
        Return New LineStyle(RxColor.FromGDI(color), thickness, DesignTools.FromGDIDashStyle(dashStyle))
    End Function

    ''' <summary>
    ''' Copies the line settings and the marker settings from one curve style, including its own
    ''' SeriesType. The comment becomes the series label.
    ''' </summary>
    Private Function GetSeriesStyle(ByVal style As ImpedanceGraphing.GraphStyle.CurveStyle, ByVal comment As String) As SeriesStyle
        Return New SeriesStyle() With {
            .Comment = comment,
            .LineColor = RxColor.FromGDI(style.LineColor),
            .LineStyle = DesignTools.FromGDIDashStyle(style.LineStyle),
            .LineWidth = style.LineWidth,
            .MarkerBorderColor = RxColor.FromGDI(style.MarkerBorderColor),
            .MarkerBorderWidth = style.MarkerBorderWidth,
            .MarkerFillColor = RxColor.FromGDI(style.MarkerFillColor),
            .MarkerSize = style.MarkerSize,
            .MarkerStyle = style.MarkerStyle,
            .SeriesType = style.SeriesType
        }
    End Function
    ''' <summary>
    ''' Takes the line settings from lineStyle and the marker settings from pointStyle. The series
    ''' type is always PointLine, whatever either source says, so the fitted curve shows both its
    ''' line and its exact-fit markers.
    ''' </summary>
    Private Function GetSeriesStyle(ByVal lineStyle As ImpedanceGraphing.GraphStyle.CurveStyle, ByVal pointStyle As ImpedanceGraphing.GraphStyle.CurveStyle, ByVal comment As String) As SeriesStyle
        Return New SeriesStyle() With {
            .Comment = comment,
            .LineColor = RxColor.FromGDI(lineStyle.LineColor),
            .LineStyle = DesignTools.FromGDIDashStyle(lineStyle.LineStyle),
            .LineWidth = lineStyle.LineWidth,
            .MarkerBorderColor = RxColor.FromGDI(pointStyle.MarkerBorderColor),
            .MarkerBorderWidth = pointStyle.MarkerBorderWidth,
            .MarkerFillColor = RxColor.FromGDI(pointStyle.MarkerFillColor),
            .MarkerSize = pointStyle.MarkerSize,
            .MarkerStyle = pointStyle.MarkerStyle,
            .SeriesType = prilarix.jwGraph.Series.enumSeriesType.PointLine
        }
    End Function
    ''' <summary>
    ''' Returns a recoloured copy of the given series style and leaves the original untouched. The
    ''' colour index wraps around the list: with 5 colours and colorindex 7, aIndex is 2. The
    ''' comment gets the 1-based index appended, so "Data" at colorindex 2 becomes "Data 3". Line
    ''' colour and marker fill take the list colour. The marker border is that colour passed through
    ''' ChangeColorBrightness with -0.2. An empty colour list makes the Mod fail, but the callers
    ''' here only run it inside loops over a non-empty list.
    ''' </summary>
    Private Function DuplicateWithColor(ByVal style As SeriesStyle, ByVal colorindex As Integer, ByVal stackCols As IList(Of RxColor)) As SeriesStyle
        Dim aIndex = colorindex Mod stackCols.Count
        Dim aColor = stackCols(aIndex)

        Dim aR = style.Duplicate
        With aR
            .Comment &= String.Format(" {0}", colorindex + 1)
            .LineColor = aColor.Duplicate
            .MarkerFillColor = aColor.Duplicate
            .MarkerBorderColor = RxColor.FromGDI(ChangeColorBrightness(aColor.ToGDI, -0.2F))
        End With

        Return aR
    End Function
    ''' <summary>
    ''' Converts the source stack colours one by one, keeping their order. Index k in this list is
    ''' the colour for series k+1 in the multi-series builders.
    ''' </summary>
    Private Function GetStackedColorList(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle) As IList(Of RxColor)
        Dim aList = New List(Of RxColor)
        For Each c In style.StackColorList
            aList.Add(RxColor.FromGDI(c))
        Next
        Return aList
    End Function

    ''' <summary>
    ''' Every plot builder starts here or from a builder that does. It sets only the identifier and
    ''' the source scaling factor. Both series lists start out as whatever PlotStyle creates.
    ''' </summary>
    Private Function GetBaseStyle(ByVal identifier As String, ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Return New PlotStyle(areaStyle) With {
            .Identifier = identifier,
            .ScalingFactor = style.ScalingFactor
        }
    End Function


#End Region

#Region " Single Spectrum Plot "
    ''' <summary>
    ''' Each axis list gets four entries in this order: data, inactive data, fit, test fit.
    ''' GetCircleView depends on this order, because it removes the entry at index 3.
    ''' </summary>
    Private Function GetSingleSpectrumPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Single Spectrum Plot", style, areaStyle)

        'Series Style Definitions
        Dim aDataCurveStyleY1 = GetSeriesStyle(style.LeftDataCurveStyle, "Data")
        Dim aDataCurveStyleY2 = GetSeriesStyle(style.RightDataCurveStyle, "Data")
        Dim aInactiveDataStyleY1 = GetSeriesStyle(style.InActiveDataStyle, "Inactive Data")
        ' Both axes use the same source style for inactive data, but each gets its own converted
        ' SeriesStyle.
        Dim aInactiveDataStyleY2 = GetSeriesStyle(style.InActiveDataStyle, "Inactive Data")
        ' Uses the two-source overload: the fit line comes from the fit curve style and its
        ' markers from the exact-fit style.
        Dim aFitCurveStyleY1 = GetSeriesStyle(style.LeftFitCurveStyle, style.LeftExactFitCurveStyle, "Fit")
        Dim aFitCurveStyleY2 = GetSeriesStyle(style.RightFitCurveStyle, style.RightExactFitCurveStyle, "Fit")
        Dim aTestFitSeriesStyle = GetSeriesStyle(style.TestfitStyle, "Test")
        Dim aTestFitSeriesStyleY2 = GetSeriesStyle(style.TestfitStyle, "Test")
        '---------------------------------------

        aR.SeriesStylesY1.Add(aDataCurveStyleY1)
        aR.SeriesStylesY1.Add(aInactiveDataStyleY1)
        aR.SeriesStylesY1.Add(aFitCurveStyleY1)
        aR.SeriesStylesY1.Add(aTestFitSeriesStyle)

        aR.SeriesStylesY2.Add(aDataCurveStyleY2)
        aR.SeriesStylesY2.Add(aInactiveDataStyleY2)
        aR.SeriesStylesY2.Add(aFitCurveStyleY2)
        aR.SeriesStylesY2.Add(aTestFitSeriesStyleY2)


        Return aR
    End Function
#End Region

#Region " MultiSpectrumPlot "
    ''' <summary>
    ''' For N stack colours, each axis list gets 3N entries, in groups of data, inactive, fit per
    ''' colour. Example with 2 colours: Y1 holds Data 1, Inactive Data, Fit 1, Data 2, Inactive
    ''' Data, Fit 2.
    ''' </summary>
    Private Function GetMultiSpectrumPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Multi Spectrum Plot", style, areaStyle)


        Dim aStackedCols = GetStackedColorList(style)

        'Series Style Definitions
        Dim aDataCurveStyleY1 = GetSeriesStyle(style.LeftDataCurveStyle, "Data")
        Dim aInactiveDataStyleY1 = GetSeriesStyle(style.InActiveDataStyle, "Inactive Data")
        ' Unlike the single-spectrum plot, the fit here uses the one-source overload, so it keeps
        ' the fit style's own series type and markers.
        Dim aFitCurveStyleY1 = GetSeriesStyle(style.LeftFitCurveStyle, "Fit")
        Dim aDataCurveStyleY2 = GetSeriesStyle(style.RightDataCurveStyle, "Data")
        Dim aInactiveDataStyleY2 = GetSeriesStyle(style.InActiveDataStyle, "Inactive Data")
        Dim aFitCurveStyleY2 = GetSeriesStyle(style.RightFitCurveStyle, "Fit")

        Dim aIdx = 0
        For Each c In aStackedCols

            Dim aDataStyleY1 = DuplicateWithColor(aDataCurveStyleY1, aIdx, aStackedCols)
            ' Inactive data is copied but not recoloured, so every group shows inactive points in
            ' the same colour.
            Dim aInactiveStyleY1 = aInactiveDataStyleY1.Duplicate
            Dim aFitStyleY1 = DuplicateWithColor(aFitCurveStyleY1, aIdx, aStackedCols)
            Dim aDataStyleY2 = DuplicateWithColor(aDataCurveStyleY2, aIdx, aStackedCols)
            Dim aInactiveStyleY2 = aInactiveDataStyleY2.Duplicate
            Dim aFitStyleY2 = DuplicateWithColor(aFitCurveStyleY2, aIdx, aStackedCols)

            aR.SeriesStylesY1.Add(aDataStyleY1)
            aR.SeriesStylesY1.Add(aInactiveStyleY1)
            aR.SeriesStylesY1.Add(aFitStyleY1)
            aR.SeriesStylesY2.Add(aDataStyleY2)
            aR.SeriesStylesY2.Add(aInactiveStyleY2)
            aR.SeriesStylesY2.Add(aFitStyleY2)

            aIdx += 1
        Next

        Return aR
    End Function
#End Region

#Region " Circle View "
    ''' <summary>
    ''' Starts from the single-spectrum layout and overwrites its identifier. Removing index 3 on
    ''' each axis drops the test-fit entry and leaves data, inactive and fit.
    ''' </summary>
    Private Function GetCircleView(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetSingleSpectrumPlot(style, areaStyle)
        aR.Identifier = "Circle View Plot"
        aR.SeriesStylesY1.RemoveAt(3)
        aR.SeriesStylesY2.RemoveAt(3)

        Dim aStackedCols = GetStackedColorList(style)
        Dim aIdx = 0
        ' Circle objects get one 2-pixel line per stack colour, labelled Object 1, Object 2 and so
        ' on. They are added to the Y1 list only.
        For Each c In aStackedCols
            aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = String.Format("Object {0}", aIdx + 1),
                                                          .LineColor = c,
                                                          .LineWidth = 2,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE
                                                          })
            aIdx += 1
        Next

        Return aR
    End Function
#End Region

#Region " MultiLinePlot "
    ''' <summary>
    ''' Each stack colour gives one line on each axis, with the same colour and label. Y1 lines are
    ''' solid and Y2 lines are dashed, so the two axes can be told apart.
    ''' </summary>
    Private Function GetMultiLinePlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Multi-Line Plot", style, areaStyle)

        Dim aStackedCols = GetStackedColorList(style)
        Dim aIdx = 0

        For Each c In aStackedCols

            aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                         .LineColor = c,
                                                          .LineWidth = 2,
                                                          .LineStyle = LineDashStyle.Solid,
                                                           .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE
                                                          })

            aR.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                                   .LineColor = c,
                                                                   .LineWidth = 2,
                                                                   .LineStyle = LineDashStyle.Dash,
                                                                    .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE
                 })
            aIdx += 1
        Next

        Return aR
    End Function
#End Region

#Region " FrequencyLineScatter "


    ''' <summary>
    ''' Reuses the line-scatter layout, with its colours, markers and dash styles, and switches
    ''' every series on both axes to points only. The identifier is replaced after the builder has
    ''' set its own.
    ''' </summary>
    Private Function GetMultiScatterPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetMultiLineScatterPlot(style, areaStyle)

        For Each i In aR.SeriesStylesY1
            i.SeriesType = prilarix.jwGraph.Series.enumSeriesType.Point
        Next
        For Each i In aR.SeriesStylesY2
            i.SeriesType = prilarix.jwGraph.Series.enumSeriesType.Point
        Next

        aR.Identifier = "Multi-Scatter Plot"
        Return aR
    End Function
    ''' <summary>
    ''' Each stack colour gives one point-line series per axis, with size 9 markers. The marker
    ''' border is a brightness-shifted version of the line colour. Y1 uses solid lines with circle
    ''' markers. Y2 uses dashed lines with rectangle markers.
    ''' </summary>
    Private Function GetMultiLineScatterPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Multi-Line-Scatter Plot", style, areaStyle)


        Dim aStackedCols = GetStackedColorList(style)
        Dim aIdx = 0

        For Each c In aStackedCols
            Dim aBorderColor = RxColor.FromGDI(ChangeColorBrightness(c.ToGDI, -0.2F))
            aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                          .LineColor = c,
                                                          .LineWidth = 2,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.PointLine,
                                                          .LineStyle = LineDashStyle.Solid,
                                                          .MarkerBorderColor = aBorderColor,
                                                          .MarkerBorderWidth = 1,
                                                          .MarkerFillColor = c,
                                                          .MarkerSize = 9,
                                                          .MarkerStyle = prilarix.jwGraph.Series.enumMarkerStyle.CIRCLE
                                                          })

            aR.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                          .LineColor = c,
                                                          .LineWidth = 2,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.PointLine,
                                                          .LineStyle = LineDashStyle.Dash,
                                                          .MarkerBorderColor = aBorderColor,
                                                          .MarkerBorderWidth = 1,
                                                          .MarkerFillColor = c,
                                                          .MarkerSize = 9,
                                                          .MarkerStyle = prilarix.jwGraph.Series.enumMarkerStyle.RECTANGLE
                                                          })
            aIdx += 1
        Next

        Return aR
    End Function
#End Region

#Region " Multi Line Marker Plot "
    ''' <summary>
    ''' Each stack colour adds two entries per axis, a 2-pixel line and then a separate point series
    ''' with size 7 markers. Both share the same "Series k" label, so an axis list holds 2N entries
    ''' for N colours. Y1 markers are circles and Y2 markers are rectangles.
    ''' </summary>
    Private Function GetMultiLineMarkerPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Multi-Line Marker Plot", style, areaStyle)


        Dim aStackedCols = GetStackedColorList(style)
        Dim aIdx = 0

        For Each c In aStackedCols
            Dim aBorderColor = RxColor.FromGDI(ChangeColorBrightness(c.ToGDI, -0.2F))
            aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                          .LineColor = c,
                                                          .LineWidth = 2,
                                                           .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE
                                                          })
            aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                          .MarkerFillColor = c,
                                                          .MarkerBorderWidth = 1,
                                                          .MarkerSize = 7,
                                                          .MarkerBorderColor = aBorderColor,
                                                          .MarkerStyle = prilarix.jwGraph.Series.enumMarkerStyle.CIRCLE,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.Point
                                                          })

            aR.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                         .LineColor = c,
                                                         .LineWidth = 2,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE
                                                         })
            aR.SeriesStylesY2.Add(New SeriesStyle() With {.Comment = String.Format("Series {0}", (aIdx + 1)),
                                                          .MarkerFillColor = c,
                                                          .MarkerBorderWidth = 1,
                                                          .MarkerSize = 7,
                                                          .MarkerBorderColor = aBorderColor,
                                                          .MarkerStyle = prilarix.jwGraph.Series.enumMarkerStyle.RECTANGLE,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.Point
                                                          })
            aIdx += 1
        Next

        Return aR
    End Function
#End Region

#Region " ResidualPlot "
    ''' <summary>
    ''' Both axes take their look from the data curve styles and get hollow markers with 2-pixel
    ''' borders. Y1 keeps the border colour of the left data style.
    ''' </summary>
    Private Function GetResidualPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Residual Plot", style, areaStyle)

        Dim aLeftResidualsStyle = GetSeriesStyle(style.LeftDataCurveStyle, "Residuals")
        With aLeftResidualsStyle
            .MarkerFillColor = RxColor.Transparent
            .MarkerBorderWidth = 2.0!
        End With

        Dim aRightResidualsStyle = GetSeriesStyle(style.RightDataCurveStyle, "Residuals")
        With aRightResidualsStyle
            ' The fill colour is copied into the border before the fill is cleared. Reversing
            ' these two lines would make the right-axis border transparent.
            .MarkerBorderColor = aRightResidualsStyle.MarkerFillColor
            .MarkerFillColor = RxColor.Transparent
            .MarkerBorderWidth = 2.0!
        End With


        aR.SeriesStylesY1.Add(aLeftResidualsStyle)
        aR.SeriesStylesY2.Add(aRightResidualsStyle)

        Return aR
    End Function
#End Region

#Region " CDF-Plot "
    ''' <summary>
    ''' Only the left axis is used. It holds the CDF data in the left data style, plus a fixed red
    ''' 2-pixel solid line for the normal distribution.
    ''' </summary>
    Private Function GetCDFPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("CDF Plot", style, areaStyle)


        Dim aDataStyle = GetSeriesStyle(style.LeftDataCurveStyle, "CDF Data")
        aR.SeriesStylesY1.Add(aDataStyle)

        aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = "CDF Normal Distribution",
                                                           .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE,
                                                          .LineColor = RxColor.FromGDI(Color.Red),
                                                          .LineStyle = LineDashStyle.Solid,
                                                          .LineWidth = 2})

        Return aR
    End Function
#End Region

#Region " Histogram"
    Private Function GetHistogramPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("Histogram Plot", style, areaStyle)


        Dim aHistogramStyle = GetSeriesStyle(style.LeftDataCurveStyle, "Histogram Data")
        ' Keeps the colours and widths of the left data style but replaces its series type, so the
        ' data is drawn as histogram bars.
        aHistogramStyle.SeriesType = prilarix.jwGraph.Series.enumSeriesType.Histogram
        aR.SeriesStylesY1.Add(aHistogramStyle)

        aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = "Histogram Normal Distribution",
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE,
                                                          .LineColor = RxColor.FromGDI(Color.Red),
                                                          .LineStyle = LineDashStyle.Solid,
                                                          .LineWidth = 2})

        Return aR
    End Function
#End Region

#Region " DRT Spectrum Plot "
    ''' <summary>
    ''' Constructs the DRT spectrum reproduction plot.
    ''' </summary>
    Private Function GetDRTSpectrumReproduction(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        ' Both axis lists get data, inactive, used data and reproduction, in that order. The
        ' used-data curve is fixed forest green and the reproduction curve is fixed red, with the
        ' same two styles used on both axes.
        Dim aR = GetBaseStyle("DRT Spectrum Reproduction", style, areaStyle)


        'Series Style Definitions
        Dim aDataCurveStyleY1 = GetSeriesStyle(style.LeftDataCurveStyle, "Data")
        Dim aDataCurveStyleY2 = GetSeriesStyle(style.RightDataCurveStyle, "Data")
        Dim aInactiveDataStyleY1 = GetSeriesStyle(style.InActiveDataStyle, "Inactive Data")
        Dim aInactiveDataStyleY2 = GetSeriesStyle(style.InActiveDataStyle, "Inactive Data")

        Dim aUsedDataCurveStyle = New SeriesStyle() With {.Comment = "Used Data",
                                                          .LineColor = RxColor.FromGDI(Color.ForestGreen),
                                                          .LineStyle = LineDashStyle.Solid,
                                                          .LineWidth = 2,
                                                          .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE
                                                          }

        Dim aReproductionCurveStyle = New SeriesStyle() With {.Comment = "Reproduction",
                                                              .LineColor = RxColor.FromGDI(Color.Red),
                                                              .LineStyle = LineDashStyle.Solid,
                                                              .LineWidth = 2,
                                                              .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE}

        aR.SeriesStylesY1.Add(aDataCurveStyleY1)
        aR.SeriesStylesY1.Add(aInactiveDataStyleY1)
        aR.SeriesStylesY1.Add(aUsedDataCurveStyle)
        aR.SeriesStylesY1.Add(aReproductionCurveStyle)

        aR.SeriesStylesY2.Add(aDataCurveStyleY2)
        aR.SeriesStylesY2.Add(aInactiveDataStyleY2)
        aR.SeriesStylesY2.Add(aUsedDataCurveStyle)
        aR.SeriesStylesY2.Add(aReproductionCurveStyle)

        Return aR
    End Function
#End Region


#Region " Z-Hit Spectrum Series "
    ''' <summary>
    ''' The left axis holds the source and simulated magnitude. The right axis holds the source,
    ''' smoothed and simulated phase angle, in that order.
    ''' </summary>
    Private Function GetZHitSpectrum(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle
        Dim aR = GetBaseStyle("ZHit Spectrum Plot", style, areaStyle)

        'Define Series Style
        Dim aSourceZSeries = GetSeriesStyle(style.LeftDataCurveStyle, "Source |Z|")
        Dim aSimZSeries = GetSeriesStyle(style.LeftFitCurveStyle, "Simulated |Z|")
        Dim aSmoothedPhaseAngle = GetSeriesStyle(style.RightDataCurveStyle, "Smoothed Phase Angle")
        ' The fill is cleared before the duplicate is made, so the source-phase copy also has
        ' hollow markers. It differs from the smoothed series only in marker size 4 and its label.
        aSmoothedPhaseAngle.MarkerFillColor = RxColor.Transparent
        Dim aPhaseSeries = aSmoothedPhaseAngle.Duplicate
        aPhaseSeries.MarkerSize = 4
        aPhaseSeries.Comment = "Source Phase Angle"
        Dim aSimPhaseAngle = GetSeriesStyle(style.RightFitCurveStyle, "Simulated Phase Angle")
        '-------------------------

        aR.SeriesStylesY1.Add(aSourceZSeries)
        aR.SeriesStylesY1.Add(aSimZSeries)

        aR.SeriesStylesY2.Add(aPhaseSeries)
        aR.SeriesStylesY2.Add(aSmoothedPhaseAngle)
        aR.SeriesStylesY2.Add(aSimPhaseAngle)

        Return aR
    End Function
#End Region

#Region " Sinus-Sim "

    ''' <summary>
    ''' The left axis holds a black dotted line for the AC voltage, followed by one solid line per
    ''' stack colour for the currents.
    ''' </summary>
    Private Function GetSinusSimPlot(ByVal style As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle, ByVal areaStyle As GraphAreaStyle) As PlotStyle

        Dim aR = GetBaseStyle("Sinus-Sim Plot", style, areaStyle)

        aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = "AC Voltage",
  .SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE,
  .LineColor = RxColor.FromGDI(Color.Black),
  .LineStyle = LineDashStyle.Dot,
  .LineWidth = 2})

        Dim aStackedCols = GetStackedColorList(style)
        ' skip the first color
        Dim aIdx = 1
        ' The first stack colour is left out, and the labels count from 1. With 4 colours, the
        ' currents become AC Current 1 to 3, drawn in colours 2 to 4.
        For Each c In aStackedCols.Skip(1)

            aR.SeriesStylesY1.Add(New SeriesStyle() With {.Comment = String.Format("AC Current {0}", aIdx),
.SeriesType = prilarix.jwGraph.Series.enumSeriesType.LINE,
.LineColor = c,
.LineStyle = LineDashStyle.Solid,
.LineWidth = 2})
            aIdx += 1
        Next

        Return aR
    End Function

#End Region

End Class
End Namespace
