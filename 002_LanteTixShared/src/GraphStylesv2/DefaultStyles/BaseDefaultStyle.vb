' Supplies the common skeleton for premade graph styles. The constructor marks the definition as
' premade and registers one plot assignment per known graph name. It then fills PlotStyles by
' calling each abstract Get... factory in a fixed order, so a subclass only decides what each plot
' looks like. Shared helpers give subclasses a color stack, marker and dash sequences, and
' recolored per-index copies of a series style. The factories run inside the base constructor, so
' an override executes before the subclass constructor body and field initializers and must not
' depend on state they set.
Imports prilarix.jwGraph
Imports quasaNia
Imports LanteTix_Shared.GraphStylesv2

Namespace GraphStylesv2.DefaultStyles

    Public MustInherit Class BaseDefaultStyle
        Inherits GraphStyleDefinition

        ''' <summary>
        ''' VB runs the base constructor before derived field initializers, so every Get... call
        ''' below dispatches to the subclass override while the subclass is still unconfigured. Name
        ''' and similar values set in a subclass constructor are assigned only after all plot styles
        ''' exist.
        ''' </summary>
        Sub New()
            MyBase.New(CurrentVersion)
            Me.IsPremade = True

            'Create the basic assignments for the used plots
            Dim gncol As GraphNameCollection = GraphNameCollection.GetCollection
            ' Adds one assignment per graph name, pairing its key with its default style key. An
            ' empty collection leaves PlotAssignments empty, but PlotStyles is still filled.
            For Each gn As GraphName In gncol
                PlotAssignments.Add(New PlotAssignment(gn.Key, gn.DefaultStyleKey))
            Next

            ' Fifteen plot styles are appended in the order written, each from one factory call. A
            ' new plot kind needs both a new MustOverride factory and an Add line here.
            PlotStyles.Add(GetSingleSpectrumPlot)
            PlotStyles.Add(GetMultiSpectrumPlot)
            PlotStyles.Add(GetCircleView)
            PlotStyles.Add(GetMultiLinePlot)
            PlotStyles.Add(GetMultiScatterPlot)
            PlotStyles.Add(GetMultiLineScatterPlot)
            PlotStyles.Add(GetMultiLineMarkerPlot)
            PlotStyles.Add(GetDRTSpectrumReproduction)
            PlotStyles.Add(GETDRTPeakFitSingleStyle)
            PlotStyles.Add(GETDRTPeakFitMultiStyle)

            PlotStyles.Add(GetResidualPlot)
            PlotStyles.Add(GetCDFPlot)
            PlotStyles.Add(GetHistogramPlot)

            PlotStyles.Add(GetZHitSpectrum)
            PlotStyles.Add(GetSinusSimPlot)
        End Sub

        Protected MustOverride Function GetSingleSpectrumPlot() As PlotStyle

        Protected MustOverride Function GetMultiSpectrumPlot() As PlotStyle

        Protected MustOverride Function GetCircleView() As PlotStyle


        Protected MustOverride Function GetMultiLinePlot() As PlotStyle

        Protected MustOverride Function GetMultiScatterPlot() As PlotStyle

        Protected MustOverride Function GetMultiLineScatterPlot() As PlotStyle

        Protected MustOverride Function GetMultiLineMarkerPlot() As PlotStyle

        Protected MustOverride Function GetResidualPlot() As PlotStyle

        Protected MustOverride Function GetCDFPlot() As PlotStyle

        Protected MustOverride Function GetHistogramPlot() As PlotStyle

        Protected MustOverride Function GetDRTSpectrumReproduction() As PlotStyle

        Protected MustOverride Function GetZHitSpectrum() As PlotStyle

        Protected MustOverride Function GetSinusSimPlot() As PlotStyle

        ''' <summary>
        '''  Provide a plot style for the given identifier
        ''' </summary>
        Protected MustOverride Function GetPlotStyle(ByVal identifier As String) As PlotStyle

        Protected MustOverride Function GetGraphAreaStyle() As GraphAreaStyle

        Protected MustOverride Function GetAxisStyle(ByVal originColor As RxColor) As AxisStyle

        Protected MustOverride Function GetLegendStyle() As LegendStyle

        Protected MustOverride Function GETDRTPeakFitSingleStyle() As PlotStyle

        Protected MustOverride Function GETDRTPeakFitMultiStyle() As PlotStyle


        ''' <summary>
        ''' Returns a copy of style recolored from the stack by position, for building numbered
        ''' per-series styles. stackCols must not be empty, because Integer Mod by a zero count
        ''' throws DivideByZeroException.
        ''' </summary>
        Protected Shared Function DuplicateWithColor(ByVal style As SeriesStyle, ByVal colorindex As Integer, ByVal stackCols As IList(Of RxColor)) As SeriesStyle
            ' Wraps indices past the end of the stack, so colors repeat cyclically: with four
            ' colors, colorindex 5 gives 5 Mod 4 = 1, the second color.
            Dim index As Integer = colorindex Mod stackCols.Count
            Dim col As RxColor = stackCols(index)

            Dim dup As SeriesStyle = style.Duplicate
            With dup
                ' Appends the 1-based series number to the existing comment, so "Data" with
                ' colorindex 5 becomes "Data 6".
                .Comment = .Comment & String.Format(" {0}", colorindex + 1)
                .LineColor = col.Duplicate
                .MarkerFillColor = col.Duplicate
                ' The marker border takes the stack color after ChangeColorBrightness with a
                ' factor of -0.2, not the plain color used for line and fill.
                .MarkerBorderColor = RxColor.FromGDI(GeneralTools.modGeneralTools.ChangeColorBrightness(col.ToGDI, -0.2))
            End With
            Return dup
        End Function

        ''' <summary>
        ''' Retrieves a list of the color to be used as a stack
        ''' </summary>
        Protected Overridable Function GetStackColorList() As List(Of RxColor)
            Return GetJwgColors()
        End Function

        ''' <summary>
        ''' Seven marker shapes in fixed order. A new list is built on each call, so a caller may
        ''' change its list without affecting others.
        ''' </summary>
        Protected Function GetMarkerStyles() As List(Of Series.enumMarkerStyle)
            Return New List(Of Series.enumMarkerStyle) From {Series.enumMarkerStyle.Circle,
                                                             Series.enumMarkerStyle.Rectangle,
                                                             Series.enumMarkerStyle.TriangleLeft_Filled,
                                                             Series.enumMarkerStyle.TriangleDown_Filled,
                                                             Series.enumMarkerStyle.Diamond,
                                                             Series.enumMarkerStyle.TriangleRight_Filled,
                                                             Series.enumMarkerStyle.TriangleUp_Filled}
        End Function

        Protected Function GetLineStyles() As List(Of LineDashStyle)
            Return New List(Of LineDashStyle) From {LineDashStyle.Solid,
                                                    LineDashStyle.Dash,
                                                    LineDashStyle.Dot,
                                                    LineDashStyle.DashDot,
                                                    LineDashStyle.DashDotDot}
        End Function

        ''' <summary>
        ''' Converts SeriesCollection.GetDefaultColorList to RxColor, keeping its order. If that
        ''' list is empty, it falls back to black, red, blue and forest green, so the result always
        ''' holds at least one color and index 0 is always valid.
        ''' </summary>
        Protected Function GetJwgColors() As List(Of RxColor)

            Dim gdiCols As List(Of Color) = SeriesCollection.GetDefaultColorList
            Dim stackCols As List(Of RxColor) = New List(Of RxColor)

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
