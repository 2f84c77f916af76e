' Maps a plot key to a fixed description of the data series that plot draws on its Y1 and Y2 axes,
' together with a per-axis repeat flag and an optional note. GetDescription builds the method name
' "Get_" followed by the key, finds the matching private shared factory by reflection and invokes
' it. Each factory hard-codes its labels, flags and note and returns a fresh PlotDescription. When
' no factory matches, or the result is not a PlotDescription, a placeholder with IsDefined False,
' an empty key and note, and empty series lists is returned instead. SeriesDescription holds one
' series label with an optional longer description.
Imports System.Reflection

Namespace GraphStylesv2.HelpDefinitions

''' <summary>
''' Immutable once built: every constructor is private and every property is read-only, so code
''' outside this class can obtain instances only through GetDescription.
''' </summary>
Public Class PlotDescription

    ''' <summary>
    ''' True for every instance a factory builds and False only for the placeholder from
    ''' GetUndefined, so callers can test this flag instead of checking whether the key is empty.
    ''' </summary>
    Private _IsDefined As Boolean
    Private _Key As String
    ''' <summary>
    ''' Both series fields get a new collection in every constructor, so neither property returns
    ''' Nothing, even when a factory passes Nothing for the Y2 list.
    ''' </summary>
    Private _Y1Series As SeriesDescriptionReadonlyCollection
    Private _Y2Series As SeriesDescriptionReadonlyCollection
    ''' <summary>
    ''' Normalised by the constructors so it is never Nothing; an empty string means the plot has no
    ''' extra remark.
    ''' </summary>
    Private _Notes As String


    ''' <summary>
    ''' Used by most factories: plain label strings are handed to the collection together with the
    ''' axis's repeat flag. Many factories pass Nothing with False for Y2 when they describe no
    ''' secondary-axis series.
    ''' </summary>
    Private Sub New(key As String, y1Series As IList(Of String), y1Repeats As Boolean, y2Series As IList(Of String), y2Repeats As Boolean, notes As String)
        _IsDefined = True
        _Key = key
        _Y1Series = New SeriesDescriptionReadonlyCollection(y1Series, y1Repeats)
        _Y2Series = New SeriesDescriptionReadonlyCollection(y2Series, y2Repeats)
        ' If(...) maps both Nothing and an empty string to String.Empty, so a factory passing
        ' Nothing still yields a non-null Notes value.
        _Notes = If(String.IsNullOrEmpty(notes), String.Empty, notes)
    End Sub

    ''' <summary>
    ''' This overload takes existing SeriesDescription items rather than plain strings, so a
    ''' description can be assembled from series that are already built; the rest of the setup
    ''' matches the string overload.
    ''' </summary>
    Private Sub New(key As String, y1Series As IList(Of SeriesDescription), y1Repeats As Boolean, y2Series As IList(Of SeriesDescription), y2Repeats As Boolean, notes As String)
        _IsDefined = True
        _Key = key
        _Y1Series = New SeriesDescriptionReadonlyCollection(y1Series, y1Repeats)
        _Y2Series = New SeriesDescriptionReadonlyCollection(y2Series, y2Repeats)
        _Notes = If(String.IsNullOrEmpty(notes), String.Empty, notes)
    End Sub

    ''' <summary>
    ''' Builds the placeholder returned for unknown keys: IsDefined is False, key and notes are
    ''' empty strings, and both axes get empty, non-repeating series lists, so the series properties
    ''' still return collections.
    ''' </summary>
    Private Sub New(defined As Boolean)
        _IsDefined = False
        _Key = String.Empty
        _Notes = String.Empty
        _Y1Series = New SeriesDescriptionReadonlyCollection(Array.Empty(Of String)(), False)
        _Y2Series = New SeriesDescriptionReadonlyCollection(Array.Empty(Of String)(), False)
    End Sub


    Public ReadOnly Property IsDefined As Boolean
        Get
            Return _IsDefined
        End Get
    End Property

    Public ReadOnly Property Key As String
        Get
            Return _Key
        End Get
    End Property


    Public ReadOnly Property Y1Series As SeriesDescriptionReadonlyCollection
        Get
            Return _Y1Series
        End Get
    End Property

    Public ReadOnly Property Y2Series As SeriesDescriptionReadonlyCollection
        Get
            Return _Y2Series
        End Get
    End Property

    Public ReadOnly Property Notes As String
        Get
            Return _Notes
        End Get
    End Property


    ''' <summary>
    ''' Resolves a key by naming convention: the key must equal the suffix of a private shared
    ''' parameterless method called Get_&lt;key&gt;. Example: "RX_KK_VIEW" finds Get_RX_KK_VIEW and
    ''' yields five labels on both axes, while "rx_kk_view" or an unknown key finds nothing and
    ''' yields the undefined placeholder, because the lookup is case-sensitive without
    ''' BindingFlags.IgnoreCase. Each call runs the factory again and returns a new instance.
    ''' </summary>
    Public Shared Function GetDescription(key As String) As PlotDescription
        ' NonPublic Or Static matches only the Private Shared factories. A Nothing key
        ' concatenates to just "Get_", which names no method here, and GetUndefined can never be
        ' matched because its name has no underscore after "Get".
        Dim mi = GetType(PlotDescription).GetMethod("Get_" & key, BindingFlags.NonPublic Or BindingFlags.Static)
        Dim resObj As Object
        Dim res As PlotDescription

        If Not mi Is Nothing Then
            ' Invoking with no target and an empty argument array works because each factory is
            ' Shared and parameterless. An exception thrown inside a factory, such as from First()
            ' in the DRTV2 fitted-peaks factories, reaches the caller wrapped in a
            ' TargetInvocationException.
            resObj = mi.Invoke(Nothing, Array.Empty(Of Object)())
            ' The type test rejects a matching method that returns Nothing or another type; that
            ' result falls through to the placeholder instead of failing the cast.
            If Not resObj Is Nothing AndAlso TypeOf (resObj) Is PlotDescription Then
                res = DirectCast(resObj, PlotDescription)
                Return res
            End If
        End If

        ' Reached when no method matched or its result was rejected, so callers always get an
        ' instance, never Nothing.
        res = GetUndefined()
        Return res
    End Function

    ''' <summary>
    ''' Each factory passes its own method-name suffix as the key, so Key equals the string
    ''' GetDescription was called with; keep the two identical when adding or renaming a factory.
    ''' Here one list object feeds both axes, so Y1 and Y2 carry the same four labels, neither
    ''' repeating.
    ''' </summary>
    Private Shared Function Get_RX_DATA_EXPLORER() As PlotDescription
        Dim seriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve", "Test fit result"}
        Return New PlotDescription("RX_DATA_EXPLORER", seriesList, False, seriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RESULT_PREVIEW() As PlotDescription
        Dim yList As New List(Of String) From {"Data series"}
        ' Y2 gets Nothing with False, so only the primary axis lists a series, and that single
        ' label is flagged as repeating.
        Return New PlotDescription("RX_RESULT_PREVIEW", yList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RESULT_EVALUATION_SETUP() As PlotDescription
        Dim yList As New List(Of String) From {
            "Data series data",
            "Inactive data (unused)",
            "Current model curve",
            "Test Fit"
            }
        Return New PlotDescription("RX_RESULT_EVALUATION_SETUP", yList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RESULT_EVALUATION_RESULT() As PlotDescription
        Dim yList As New List(Of String) From {
            "Data series data",
            "Inactive data (unused)",
            "Fit curve"
            }
        Return New PlotDescription("RX_RESULT_EVALUATION_RESULT", yList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_CIRCLE_VIEW() As PlotDescription
        Dim yList As New List(Of String) From {
            "Data series data",
            "Inactive data (unused)",
            "Fit curve",
            "Object simulations"
            }
        ' The note is plain text stored as Notes; the wrap-around it describes is not computed
        ' anywhere in this class.
        Return New PlotDescription("RX_CIRCLE_VIEW", yList, True, Nothing, False, "Object styles wrap around, ignoring the first 3 series.")
    End Function

    Private Shared Function Get_RX_DRT_VIEW() As PlotDescription
        Dim yList As New List(Of String) From {
            "DRT data"
            }
        Return New PlotDescription("RX_DRT_VIEW", yList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_KK_VIEW() As PlotDescription
        ' Shares the first four labels with RX_DATA_EXPLORER plus a fifth, but as a separate list,
        ' so editing the explorer's labels does not change this plot.
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve", "Test fit result (unused)", "KK Transform curve"}
        Return New PlotDescription("RX_KK_VIEW", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_PLOT_VIEW() As PlotDescription
        ' Reuses the data-explorer factory so both plots stay in step: any change to the
        ' explorer's labels, repeat flags or note carries over here, while only the key differs.
        Dim yList = Get_RX_DATA_EXPLORER()
        ' Repeat flags are read back from the copied collections through IsRepeating rather than
        ' restated, so they always follow the explorer's settings.
        Return New PlotDescription("RX_PLOT_VIEW", yList.Y1Series, yList.Y1Series.IsRepeating, yList.Y2Series, yList.Y2Series.IsRepeating, yList.Notes)
    End Function

    Private Shared Function Get_RX_GRAPH_3D() As PlotDescription
        Dim yList As New List(Of String) From {
            "Data Series"
            }
        Return New PlotDescription("RX_GRAPH_3D", yList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RESIDUAL_VIEW_RESIDUALS() As PlotDescription
        Dim yList As New List(Of String) From {"Residuals"}
        ' One label describes both axes, because the same single-item list is passed for Y1 and
        ' Y2.
        Return New PlotDescription("RX_RESIDUAL_VIEW_RESIDUALS", yList, False, yList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RESIDUAL_VIEW_CDF() As PlotDescription
        Dim yList As New List(Of String) From {"CDF Data", "CDF Normal Distribution"}
        ' Only Y1 is described here; the two labels give the order in which the data curve and the
        ' reference distribution take styles.
        Return New PlotDescription("RX_RESIDUAL_VIEW_CDF", yList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RESIDUAL_VIEW_HISTOGRAM() As PlotDescription
        Dim yList As New List(Of String) From {"Histogram Data", "Normal Distribution"}
        Return New PlotDescription("RX_RESIDUAL_VIEW_HISTOGRAM", yList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_ZHIT_VIEW() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve", "Test fit result (unused)", "ZHIT Transform curve"}
        Return New PlotDescription("RX_ZHIT_VIEW", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_COMBINED_DATA_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve"}
        ' Both axes repeat here, unlike most factories; the RESULT_DISPLAY variant below is
        ' identical apart from its key.
        Return New PlotDescription("RX_COMBINED_DATA_PLOT", ySeriesList, True, ySeriesList, True, String.Empty)
    End Function

    Private Shared Function Get_RX_COMBINED_DATA_PLOT_RESULT_DISPLAY() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve"}
        Return New PlotDescription("RX_COMBINED_DATA_PLOT_RESULT_DISPLAY", ySeriesList, True, ySeriesList, True, String.Empty)
    End Function

    Private Shared Function Get_RX_INDIV_FIT_RESULT_DISPLAY() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints (unused)", "Fit model curve"}
        Return New PlotDescription("RX_INDIV_FIT_RESULT_DISPLAY", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_MULTIFIT_RESULT_DISPLAY() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Spectrum Data", "Fit model curve"}
        Return New PlotDescription("RX_MULTIFIT_RESULT_DISPLAY", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_CUSTOM_AUTOFIT_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve"}
        Return New PlotDescription("RX_CUSTOM_AUTOFIT_PLOT", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_CUSTOM_AUTOFIT_CONVERGENCE() As PlotDescription
        Dim y1seriesList As New List(Of String) From {"Best Fitness Curve"}
        Dim y2SeriesList As New List(Of String) From {"Median Fitness Curve"}
        ' Separate lists per axis: the best-fitness label sits on Y1 and the median-fitness label
        ' on Y2, one series each.
        Return New PlotDescription("RX_CUSTOM_AUTOFIT_CONVERGENCE", y1seriesList, False, y2SeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRT_DRT_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"DRT Data Curve", "DRT Curve Picked Peaks"}
        Return New PlotDescription("RX_DRT_DRT_PLOT", ySeriesList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRT_DRT_OVERLAY() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"DRT Data Curve", "DRT Curve Picked Peaks"}
        ' Same labels and flags as RX_DRT_DRT_PLOT; only the key differs, so the two can be edited
        ' independently.
        Return New PlotDescription("RX_DRT_DRT_OVERLAY", ySeriesList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRT_LAMBDA_PLOT() As PlotDescription
        ' The "(unused)" markers are part of the label strings; those entries keep their
        ' positions, so the labels after them are not shifted.
        Dim ySeriesList As New List(Of String) From {"Lambda plot data", "Linear Fit 1 (unused)", "Linear Fit 2 (unused)"}
        Dim y2SeriesList As New List(Of String) From {"Derivative curve (unused)"}
        Return New PlotDescription("RX_DRT_LAMBDA_PLOT", ySeriesList, False, y2SeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRT_SPECTRUM_REPRODUCTION() As PlotDescription
        Dim ySeriesList As New List(Of String) From {
            "Active spectrum datapoints",
            "Inactive spectrum datapoints",
            "Used spectrum data",
            "Reproduced spectrum data"
            }
        Return New PlotDescription("RX_DRT_SPECTRUM_REPRODUCTION", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRTV2_DRT_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"DRT Data Curve"}
        Return New PlotDescription("RX_DRTV2_DRT_PLOT", ySeriesList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRTV2_LAMBDA_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Lambda plot data"}
        Return New PlotDescription("RX_DRTV2_LAMBDA_PLOT", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRTV2_SPECTRUM_REPRODUCTION() As PlotDescription
        Dim ySeriesList As New List(Of String) From {
            "Active spectrum datapoints",
            "Inactive spectrum datapoints",
            "Used spectrum data",
            "Reproduced spectrum data"}
        Return New PlotDescription("RX_DRTV2_SPECTRUM_REPRODUCTION", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRTV2_PICKED_PEAKS() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Picked Peaks"}
        Return New PlotDescription("RX_DRTV2_PICKED_PEAKS", ySeriesList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_DRTV2_FITTED_PEAKS_SINGLE() As PlotDescription
        Dim ySeriesList As New List(Of String) From {
            "Combined fitted curve",
            "Individual peak curves"
            }

        ' Fetches the graph-name collection so the note can name the general DRT style by the
        ' display name users see; the lookup runs on every call.
        Dim gnCol = GraphNameCollection.GetCollection()
        ' First() throws if no entry has the key RX_DRTV2_DRT_PLOT, so this factory depends on
        ' that entry existing; with duplicates, the first match wins.
        Dim gn = gnCol.Where(Function(item) item.Key = "RX_DRTV2_DRT_PLOT").First()

        ' The interpolated note embeds gn.Displayname; for a display name "DRT" the note ends with
        ' "determined by the style 'DRT'."
        Return New PlotDescription("RX_DRTV2_FITTED_PEAKS_SINGLE", ySeriesList, True, Nothing, False, $"Individual peaks will use styles from the second style onwards. This style only applies to the peak-fit curves. The general DRT style is determined by the style '{gn.Displayname}'.")
    End Function

    Private Shared Function Get_RX_DRTV2_FITTED_PEAKS_MULTI() As PlotDescription
        Dim ySeriesList As New List(Of String) From {
            "Combined fitted curve"
            }

        Dim gnCol = GraphNameCollection.GetCollection()
        ' Same lookup as the single-peak factory, with the same dependency on the
        ' RX_DRTV2_DRT_PLOT entry existing in the collection.
        Dim gn = gnCol.Where(Function(item) item.Key = "RX_DRTV2_DRT_PLOT").First()

        ' Only the combined-curve label is listed and it repeats; the note points at the same DRT
        ' style as the single-peak variant.
        Return New PlotDescription("RX_DRTV2_FITTED_PEAKS_MULTI", ySeriesList, True, Nothing, False, $"This style only applies to the peak-fit curves. The general DRT style is determined by the style '{gn.Displayname}'.")
    End Function

    Private Shared Function Get_RX_DRTV2_GRAPH_3D() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"DRT data curve"}
        Return New PlotDescription("RX_DRTV2_GRAPH_3D", ySeriesList, True, Nothing, False, $"This style is only applied partially to the overall 3D-Graph. Not all settings will take effect.")
    End Function

    Private Shared Function Get_RX_DRTV2_QUICK_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Quick Plot Data"}
        Return New PlotDescription("RX_DRTV2_QUICK_PLOT", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_KK_SPECTRUM_DISPLAY() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints (unused)", "KK Simulation"}
        Return New PlotDescription("RX_KK_SPECTRUM_DISPLAY", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_KK_RESIDUALS() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Real Residual Values"}
        Dim y2SeriesList As New List(Of String) From {"Imag. Residual Values"}
        ' Real and imaginary residuals are split across axes: one label on Y1 and one on Y2.
        Return New PlotDescription("RX_KK_RESIDUALS", ySeriesList, False, y2SeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_KK_HISTOGRAM() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Histogram Bars", "Normal Distribution"}
        Return New PlotDescription("RX_KK_HISTOGRAM", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_KK_CDF() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"CDF Data", "Normal Distribution"}
        Return New PlotDescription("RX_KK_CDF", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_ZHIT_SPECTRUM() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Source |Z| Data", "Simulated |Z| Data"}
        Dim y2SeriesList As New List(Of String) From {"Source Phase Angle Data", "Smoothed Phase Angle Data", "Interpolated Phase Angle Data"}
        ' Axis lists differ in length here: two magnitude labels on Y1 and three phase-angle
        ' labels on Y2.
        Return New PlotDescription("RX_ZHIT_SPECTRUM", ySeriesList, False, y2SeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_ZHIT_RESIDUALS() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Residuals"}
        Return New PlotDescription("RX_ZHIT_RESIDUALS", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_MODEL_SCREENING() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints (unused)", "Fit model curve"}
        Return New PlotDescription("RX_MODEL_SCREENING", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_MOTT_SCHOTTKY() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Mott-Schottky data", "Data Fit"}
        Return New PlotDescription("RX_MOTT_SCHOTTKY", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_BOOTSTRAP_HISTOGRAM() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Histogram Bars", "Normal Distribution"}
        Return New PlotDescription("RX_BOOTSTRAP_HISTOGRAM", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_BOOTSTRAP_CDF() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"CDF Data", "Normal Distribution"}
        Return New PlotDescription("RX_BOOTSTRAP_CDF", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_MULTIFIT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints (unused)", "Fit model curve"}
        Return New PlotDescription("RX_MULTIFIT", ySeriesList, True, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_RAW_DATA_EDIT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints"}
        ' Both axes share one two-label list, so active and inactive points are described alike on
        ' Y1 and Y2.
        Return New PlotDescription("RX_RAW_DATA_EDIT", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_PARAMETER_INFLUENCE_TEST() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Influence Data"}
        Return New PlotDescription("RX_PARAMETER_INFLUENCE_TEST", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_WIZARD_POS_SEL() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints"}
        Return New PlotDescription("RX_WIZARD_POS_SEL", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_REPORT_NYQUIST_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve"}
        Return New PlotDescription("RX_REPORT_NYQUIST_PLOT", ySeriesList, False, Nothing, False, String.Empty)
    End Function

    Private Shared Function Get_RX_REPORT_BODE_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve"}
        Return New PlotDescription("RX_REPORT_BODE_PLOT", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_RX_REPORT_BODEPA_PLOT() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Active spectrum datapoints", "Inactive spectrum datapoints", "Fit model curve"}
        Return New PlotDescription("RX_REPORT_BODEPA_PLOT", ySeriesList, False, ySeriesList, False, String.Empty)
    End Function

    Private Shared Function Get_CS3_MAIN_GRAPH() As PlotDescription
        Dim ySeriesList As New List(Of String) From {"Spectrum datapoints"}
        ' Both axes repeat with a single shared label, so each axis describes one entry whose
        ' style is flagged to repeat.
        Return New PlotDescription("CS3_MAIN_GRAPH", ySeriesList, True, ySeriesList, True, String.Empty)
    End Function

    Private Shared Function Get_CS3_SINUS_SIM() As PlotDescription
        Dim ySeriesList As New List(Of String) From {
            "AC Voltage",
            "AC Current"
        }
        ' Both labels sit on Y1 and Y2 is empty, in line with the note that the current plot takes
        ' Y1 styles; the note itself is only display text.
        Return New PlotDescription("CS3_SINUS_SIM", ySeriesList, False, Nothing, False, "AC current plot will always use Y1 style, regardless of UI selection.")
    End Function

    Private Shared Function Get_CS3_SINUS_DOCK() As PlotDescription
        Dim ySeriesList As New List(Of String) From {
            "AC Voltage",
            "AC Current"
        }
        ' Same labels as CS3_SINUS_SIM but with Y1 repeating, which the note repeats for the user.
        Return New PlotDescription("CS3_SINUS_DOCK", ySeriesList, True, Nothing, False, "AC current styles repeat. AC current plot will always use Y1 styles, regardless of UI selection.")
    End Function

    ''' <summary>
    ''' The only source of placeholder instances; GetDescription calls it on every miss, creating a
    ''' new instance each time.
    ''' </summary>
    Private Shared Function GetUndefined() As PlotDescription
        Return New PlotDescription(False)
    End Function

End Class

''' <summary>
''' One series label with an optional longer description; the Friend constructors confine creation
''' to this assembly, and both properties are read-only.
''' </summary>
Public Class SeriesDescription

    Private _Text As String
    Private _Description As String

    ''' <summary>
    ''' When only the label is given, Description defaults to String.Empty rather than Nothing.
    ''' </summary>
    Friend Sub New(text As String)
        _Text = text
        _Description = String.Empty
    End Sub

    ''' <summary>
    ''' Stores both values as passed; unlike PlotDescription's notes, a Nothing description is kept
    ''' as Nothing here.
    ''' </summary>
    Friend Sub New(text As String, description As String)
        _Text = text
        _Description = description
    End Sub


    Public ReadOnly Property Text As String
        Get
            Return _Text
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property

End Class

End Namespace
