Imports System.Collections.ObjectModel

Namespace GraphStylesv2

    ''' <summary>
    ''' Fixed at construction. DefaultStyleKey names a style by its text, e.g. "Single Spectrum
    ''' Plot"; nothing here checks that such a style exists, so a misspelt name is not caught by the
    ''' compiler.
    ''' </summary>
    Public Class GraphName
        ''' <summary>
        ''' These four fields are private and are written only in New. Changing a value therefore
        ''' means building a new GraphName.
        ''' </summary>
        Private _Key As String
        Private _Displayname As String
        Private _Description As String
        Private _DefaultStyleKey As String

        ''' <summary>
        ''' Stores the four arguments in order without checking them, so Nothing, empty or repeated
        ''' strings are accepted. The name argument becomes Displayname and defaultStyle becomes
        ''' DefaultStyleKey. In GetCollection the first argument is always one of the constants of
        ''' GraphNameCollection.
        ''' </summary>
        Public Sub New(key As String, name As String, description As String, defaultStyle As String)
            _Key = key
            _Displayname = name
            _Description = description
            _DefaultStyleKey = defaultStyle
        End Sub

        ''' <summary>
        ''' Key is the string callers compare against the GraphNameCollection constants.
        ''' Collection(Of GraphName) has no keyed indexer, so finding an entry by key means scanning
        ''' the items and comparing this value.
        ''' </summary>
        Public ReadOnly Property Key As String
            Get
                Return _Key
            End Get
        End Property
        ''' <summary>
        ''' Holds readable label text such as "Legacy KK CDF Plot". It is independent of Key, so
        ''' editing it leaves the key unchanged.
        ''' </summary>
        Public ReadOnly Property Displayname As String
            Get
                Return _Displayname
            End Get
        End Property
        ''' <summary>
        ''' Holds free text. For the three DRTV2 peak entries it carries the note that the graph
        ''' style is ignored, but nothing in this class acts on that note.
        ''' </summary>
        Public ReadOnly Property Description As String
            Get
                Return _Description
            End Get
        End Property
        ''' <summary>
        ''' Returns the style name given as defaultStyle. In GetCollection one name recurs across
        ''' many entries. For example, "Multi-Line Plot" is the default for RX_DRT_VIEW,
        ''' RX_CUSTOM_AUTOFIT_CONVERGENCE and four of the DRTV2 graphs.
        ''' </summary>
        Public ReadOnly Property DefaultStyleKey As String
            Get
                Return _DefaultStyleKey
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Collection(Of GraphName) accepts duplicate keys; each constant below appears exactly once in
    ''' GetCollection, and entries added later should keep it that way.
    ''' </summary>
    Public Class GraphNameCollection
        Inherits Collection(Of GraphName)

        ''' <summary>
        ''' The string value, not the constant name, is the key. A new constant also needs its own
        ''' entry in GetCollection, or it is not part of the collection.
        ''' </summary>
        Public Const RX_DATA_EXPLORER As String = "RX_DATA_EXPLORER"
        ''' <summary>
        ''' Result Preview defaults to "Multi-Line-Scatter Plot". The same default is used by the
        ''' legacy DRT lambda plot, the KKV2 Mu plot and the CS3 main graph.
        ''' </summary>
        Public Const RX_RESULT_PREVIEW As String = "RX_RESULT_PREVIEW"
        ''' <summary>
        ''' The setup and results steps of the result evaluation have separate keys, so each step
        ''' keeps its own style. Setup defaults to Single Spectrum Plot and results to Multi
        ''' Spectrum Plot.
        ''' </summary>
        Public Const RX_RESULT_EVALUATION_SETUP As String = "RX_RESULT_EVALUATION_SETUP"
        Public Const RX_RESULT_EVALUATION_RESULT As String = "RX_RESULT_EVALUATION_RESULT"
        ''' <summary>
        ''' Circle View is the only entry whose default is "Circle View Plot".
        ''' </summary>
        Public Const RX_CIRCLE_VIEW As String = "RX_CIRCLE_VIEW"
        ''' <summary>
        ''' RX_DRT_VIEW is separate from both the legacy RX_DRT_DRT_* dialog keys and the RX_DRTV2_*
        ''' keys further down, so these groups can hold different styles.
        ''' </summary>
        Public Const RX_DRT_VIEW As String = "RX_DRT_VIEW"
        ''' <summary>
        ''' Kramers-Kronig follows the same pattern. RX_KK_VIEW is its own key, separate from the
        ''' legacy dialog keys such as RX_KK_RESIDUALS and from the RX_KKV2_* keys.
        ''' </summary>
        Public Const RX_KK_VIEW As String = "RX_KK_VIEW"
        Public Const RX_PLOT_VIEW As String = "RX_PLOT_VIEW"
        ''' <summary>
        ''' RX_GRAPH_3D and RX_DRTV2_GRAPH_3D are different keys with the same default, Multi
        ''' Spectrum Plot. Both descriptions refer to the colors of a 3D graph.
        ''' </summary>
        Public Const RX_GRAPH_3D As String = "RX_GRAPH_3D"
        ''' <summary>
        ''' The three residual view keys map one to one onto Residual Plot, CDF Plot and Histogram
        ''' Plot. The legacy KK and KKV2 dialogs reuse this same trio of styles.
        ''' </summary>
        Public Const RX_RESIDUAL_VIEW_RESIDUALS As String = "RX_RESIDUAL_VIEW_RESIDUALS"
        Public Const RX_RESIDUAL_VIEW_CDF As String = "RX_RESIDUAL_VIEW_CDF"
        Public Const RX_RESIDUAL_VIEW_HISTOGRAM As String = "RX_RESIDUAL_VIEW_HISTOGRAM"
        ''' <summary>
        ''' RX_ZHIT_VIEW is separate from the two ZHit dialog keys further down. It defaults to
        ''' Single Spectrum Plot, while the dialog spectrum defaults to ZHit Spectrum Plot.
        ''' </summary>
        Public Const RX_ZHIT_VIEW As String = "RX_ZHIT_VIEW"
        Public Const RX_COMBINED_DATA_PLOT As String = "RX_COMBINED_DATA_PLOT"
        ''' <summary>
        ''' The result-library display of a combined data plot has its own key, so it can be styled
        ''' apart from RX_COMBINED_DATA_PLOT. Both start as Multi Spectrum Plot.
        ''' </summary>
        Public Const RX_COMBINED_DATA_PLOT_RESULT_DISPLAY As String = "RX_COMBINED_DATA_PLOT_RESULT_DISPLAY"
        ''' <summary>
        ''' The stored single fit and the stored multifit are split by key. They default to Single
        ''' Spectrum Plot and Multi Spectrum Plot respectively.
        ''' </summary>
        Public Const RX_INDIV_FIT_RESULT_DISPLAY As String = "RX_INDIV_FIT_RESULT_DISPLAY"
        Public Const RX_MULTIFIT_RESULT_DISPLAY As String = "RX_MULTIFIT_RESULT_DISPLAY"

        ''' <summary>
        ''' The Custom Autofit keys separate the fit preview, which defaults to Single Spectrum
        ''' Plot, from the convergence plot, which defaults to Multi-Line Plot.
        ''' </summary>
        Public Const RX_CUSTOM_AUTOFIT_PLOT As String = "RX_CUSTOM_AUTOFIT_PLOT"
        Public Const RX_CUSTOM_AUTOFIT_CONVERGENCE As String = "RX_CUSTOM_AUTOFIT_CONVERGENCE"

        ''' <summary>
        ''' Legacy DRT dialog graphs have keys apart from the DRTV2 ones below, so each dialog's
        ''' graphs get their own entries and default styles.
        ''' </summary>
        Public Const RX_DRT_DRT_PLOT As String = "RX_DRT_DRT_PLOT"
        ''' <summary>
        ''' The legacy overlay shares the Multi-Line Marker Plot default with RX_DRT_DRT_PLOT, and
        ''' no other entry uses that style.
        ''' </summary>
        Public Const RX_DRT_DRT_OVERLAY As String = "RX_DRT_DRT_OVERLAY"
        Public Const RX_DRT_LAMBDA_PLOT As String = "RX_DRT_LAMBDA_PLOT"
        ''' <summary>
        ''' The legacy and DRTV2 spectrum reproduction keys both default to "DRT Spectrum
        ''' Reproduction". They are the only two entries that do.
        ''' </summary>
        Public Const RX_DRT_SPECTRUM_REPRODUCTION As String = "RX_DRT_SPECTRUM_REPRODUCTION"

        ''' <summary>
        ''' The DRTV2 group has no overlay key matching RX_DRT_DRT_OVERLAY. It adds keys for peaks,
        ''' a 3D graph, a quick plot and statistics.
        ''' </summary>
        Public Const RX_DRTV2_DRT_PLOT As String = "RX_DRTV2_DRT_PLOT"
        Public Const RX_DRTV2_LAMBDA_PLOT As String = "RX_DRTV2_LAMBDA_PLOT"
        Public Const RX_DRTV2_SPECTRUM_REPRODUCTION As String = "RX_DRTV2_SPECTRUM_REPRODUCTION"
        ''' <summary>
        ''' Picked peaks defaults to Multi-Scatter Plot, and it is the only entry with that style.
        ''' </summary>
        Public Const RX_DRTV2_PICKED_PEAKS As String = "RX_DRTV2_PICKED_PEAKS"
        ''' <summary>
        ''' Fitted peaks are split into a single-result key and a multiple-results key. Each has its
        ''' own default curve style name, and no other entry uses either name.
        ''' </summary>
        Public Const RX_DRTV2_FITTED_PEAKS_SINGLE As String = "RX_DRTV2_FITTED_PEAKS_SINGLE"
        Public Const RX_DRTV2_FITTED_PEAKS_MULTI As String = "RX_DRTV2_FITTED_PEAKS_MULTI"
        Public Const RX_DRTV2_GRAPH_3D As String = "RX_DRTV2_GRAPH_3D"
        ''' <summary>
        ''' The quick plot defaults to Multi-Line Plot, as do the DRTV2 main, lambda and statistics
        ''' plots.
        ''' </summary>
        Public Const RX_DRTV2_QUICK_PLOT As String = "RX_DRTV2_QUICK_PLOT"
        ''' <summary>
        ''' The key text is "RX_DRTV2_STATS_PLOT", not the constant's name. Renaming the constant
        ''' leaves the key alone, but editing the string changes it.
        ''' </summary>
        Public Const RX_DRTV2_STATISTICS_PLOT As String = "RX_DRTV2_STATS_PLOT"

        ''' <summary>
        ''' The KKV2 spectrum plot defaults to Multi Spectrum Plot, whereas the legacy
        ''' RX_KK_SPECTRUM_DISPLAY defaults to Single Spectrum Plot.
        ''' </summary>
        Public Const RX_KKV2_SPECTRUM_PLOT As String = "RX_KKV2_SPECTRUM_PLOT"
        Public Const RX_KKV2_RESIDUAL_PLOT As String = "RX_KKV2_RESIDUAL_PLOT"
        Public Const RX_KKV2_HISTOGRAM_PLOT As String = "RX_KKV2_HISTOGRAM_PLOT"
        Public Const RX_KKV2_CDF_PLOT As String = "RX_KKV2_CDF_PLOT"
        ''' <summary>
        ''' The Mu plot has no counterpart among the legacy KK keys and defaults to
        ''' Multi-Line-Scatter Plot.
        ''' </summary>
        Public Const RX_KKV2_MU_PLOT As String = "RX_KKV2_MU_PLOT"
        ''' <summary>
        ''' Legacy Kramers-Kronig keys, kept apart from the KKV2 keys above in the same way as the
        ''' DRT ones.
        ''' </summary>
        Public Const RX_KK_SPECTRUM_DISPLAY As String = "RX_KK_SPECTRUM_DISPLAY"
        ''' <summary>
        ''' Legacy KK names such as RX_KK_RESIDUALS lack the _PLOT ending that KKV2 names like
        ''' RX_KKV2_RESIDUAL_PLOT carry. Callers must use the exact string.
        ''' </summary>
        Public Const RX_KK_RESIDUALS As String = "RX_KK_RESIDUALS"
        Public Const RX_KK_HISTOGRAM As String = "RX_KK_HISTOGRAM"
        Public Const RX_KK_CDF As String = "RX_KK_CDF"

        ''' <summary>
        ''' These are the ZHit dialog keys. The spectrum is the only entry defaulting to ZHit
        ''' Spectrum Plot, while the residuals reuse Residual Plot.
        ''' </summary>
        Public Const RX_ZHIT_SPECTRUM As String = "RX_ZHIT_SPECTRUM"
        Public Const RX_ZHIT_RESIDUALS As String = "RX_ZHIT_RESIDUALS"

        ''' <summary>
        ''' Model screening defaults to Single Spectrum Plot.
        ''' </summary>
        Public Const RX_MODEL_SCREENING As String = "RX_MODEL_SCREENING"

        ''' <summary>
        ''' Mott-Schottky defaults to CDF Plot, the style name also used by the CDF graphs. The two
        ''' are linked only by this shared text.
        ''' </summary>
        Public Const RX_MOTT_SCHOTTKY As String = "RX_MOTT_SCHOTTKY"

        ''' <summary>
        ''' The bootstrap histogram and CDF keys reuse the Histogram Plot and CDF Plot style names.
        ''' </summary>
        Public Const RX_BOOTSTRAP_HISTOGRAM As String = "RX_BOOTSTRAP_HISTOGRAM"
        Public Const RX_BOOTSTRAP_CDF As String = "RX_BOOTSTRAP_CDF"

        ''' <summary>
        ''' RX_MULTIFIT names the multi-fit dialog plot and is distinct from
        ''' RX_MULTIFIT_RESULT_DISPLAY for stored results. Both default to Multi Spectrum Plot.
        ''' </summary>
        Public Const RX_MULTIFIT As String = "RX_MULTIFIT"

        ''' <summary>
        ''' The parameter influence test defaults to Histogram Plot, while the raw data editor and
        ''' the wizard position selector default to Single Spectrum Plot.
        ''' </summary>
        Public Const RX_RAW_DATA_EDIT As String = "RX_RAW_DATA_EDIT"
        Public Const RX_PARAMETER_INFLUENCE_TEST As String = "RX_PARAMETER_INFLUENCE_TEST"
        Public Const RX_WIZARD_POS_SEL As String = "RX_WIZARD_POS_SEL"

        ''' <summary>
        ''' All three report plots default to Single Spectrum Plot. They keep separate keys so the
        ''' Nyquist, Bode and Bode PA report graphs can be styled independently.
        ''' </summary>
        Public Const RX_REPORT_NYQUIST_PLOT As String = "RX_REPORT_NYQUIST_PLOT"
        Public Const RX_REPORT_BODE_PLOT As String = "RX_REPORT_BODE_PLOT"
        Public Const RX_REPORT_BODEPA_PLOT As String = "RX_REPORT_BODEPA_PLOT"

        ''' <summary>
        ''' These three keys belong to the Circuit Simulator and use the CS3 prefix instead of RX.
        ''' </summary>
        Public Const CS3_MAIN_GRAPH As String = "CS3_MAIN_GRAPH"
        ''' <summary>
        ''' Both sinus simulator keys default to Sinus-Sim Plot. The window graph and the dockable
        ''' graph still have separate keys.
        ''' </summary>
        Public Const CS3_SINUS_SIM As String = "CS3_SINUS_SIM"
        Public Const CS3_SINUS_DOCK As String = "CS3_SINUS_DOCK"

        ''' <summary>
        ''' Builds a new collection on each call, so one caller adding or removing entries does not
        ''' affect what other callers receive.
        ''' </summary>
        Public Shared Function GetCollection() As GraphNameCollection

            ' The entries follow their own order, not the order of the constants; the picked and
            ' fitted peak entries come before the DRTV2 lambda plot, and the collection keeps this
            ' order. Default style names are plain text shared by many entries, so renaming a
            ' style means updating every entry that uses it. The three DRTV2 peak entries say in
            ' their descriptions that only series styles apply to them.
            Return New GraphNameCollection() From {
                New GraphName(RX_DATA_EXPLORER, "Data Explorer", "The main graph in the LanteTix Data Explorer window.", "Single Spectrum Plot"),
                New GraphName(RX_RESULT_PREVIEW, "Result Preview", "The Result Preview graph", "Multi-Line-Scatter Plot"),
                New GraphName(RX_RESULT_EVALUATION_SETUP, "Result Evaluation Setup", "The graph on the setup step of the result evaluation", "Single Spectrum Plot"),
                New GraphName(RX_RESULT_EVALUATION_RESULT, "Result Evaluation Results", "The graph on the results step of the result evaluation", "Multi Spectrum Plot"),
                New GraphName(RX_CIRCLE_VIEW, "Circle View", "The Circle View plot", "Circle View Plot"),
                New GraphName(RX_DRT_VIEW, "DRT View", "The DRT View plot", "Multi-Line Plot"),
                New GraphName(RX_KK_VIEW, "Kramers-Kronig View", "The Kramers-Kronig view plot", "Single Spectrum Plot"),
                New GraphName(RX_PLOT_VIEW, "Plot view", "The plot view plot", "Single Spectrum Plot"),
                New GraphName(RX_GRAPH_3D, "3D Graph", "The colors for the 3D graph", "Multi Spectrum Plot"),
                New GraphName(RX_RESIDUAL_VIEW_RESIDUALS, "Residual View - Residuals", "The residual view plot", "Residual Plot"),
                New GraphName(RX_RESIDUAL_VIEW_CDF, "Residual View - CDF", "The residual view CDF plot", "CDF Plot"),
                New GraphName(RX_RESIDUAL_VIEW_HISTOGRAM, "Residual View - Histogram", "The residual view histogram plot", "Histogram Plot"),
                New GraphName(RX_ZHIT_VIEW, "ZHit View", "The ZHit view plot", "Single Spectrum Plot"),
                New GraphName(RX_COMBINED_DATA_PLOT, "Combined Data Plot", "The Combined Data Plot", "Multi Spectrum Plot"),
                New GraphName(RX_COMBINED_DATA_PLOT_RESULT_DISPLAY, "Combined Data Plot Result Display", "The Result library display of a combined data plot", "Multi Spectrum Plot"),
                New GraphName(RX_INDIV_FIT_RESULT_DISPLAY, "Indiv. Fit Result Display", "The plot of a stored single fit", "Single Spectrum Plot"),
                New GraphName(RX_MULTIFIT_RESULT_DISPLAY, "Multifit Result Display", "The plot of a stored multifit result", "Multi Spectrum Plot"),
                New GraphName(RX_CUSTOM_AUTOFIT_PLOT, "Custom Autofit Plot", "The fit preview plot of the Custom Autofit", "Single Spectrum Plot"),
                New GraphName(RX_CUSTOM_AUTOFIT_CONVERGENCE, "Custom Autofit Convergence", "The convergence plot of the Custom Autofit", "Multi-Line Plot"),
                New GraphName(RX_DRT_DRT_PLOT, "Legacy DRT Dialog DRT plot", "The plot of a single DRT in the DRT dialog - Found in Result Storage", "Multi-Line Marker Plot"),
                New GraphName(RX_DRT_DRT_OVERLAY, "Legacy DRT Dialog DRT overlay", "The DRT overlay plot in the DRT dialog - Found in Result Storage", "Multi-Line Marker Plot"),
                New GraphName(RX_DRT_LAMBDA_PLOT, "Legacy DRT Dialog Lambda Plot", "The Lambda Plot in the DRT dialog - Found in Result Storage", "Multi-Line-Scatter Plot"),
                New GraphName(RX_DRT_SPECTRUM_REPRODUCTION, "Legacy DRT Dialog Spec. Reprod.", "The spectrum reproduction plot in the DRT dialog - Found in Result Storage", "DRT Spectrum Reproduction"),
                New GraphName(RX_DRTV2_DRT_PLOT, "DRT Dialog DRT Plot", "The main plot for DRTs in the DRT dialog.", "Multi-Line Plot"),
                New GraphName(RX_DRTV2_PICKED_PEAKS, "DRT Dialog Picked Peaks", "The series styles for the picked peaks (graph style ignored).", "Multi-Scatter Plot"),
                New GraphName(RX_DRTV2_FITTED_PEAKS_SINGLE, "DRT Dialog Fitted Peaks single result", "The series styles for the fitted peaks for a single result (graph style ignored).", "DRT Peak Fit Curve for single result"),
                New GraphName(RX_DRTV2_FITTED_PEAKS_MULTI, "DRT Dialog Fitted Peaks multiple results", "The series styles for the fitted peaks for multiple results (graph style ignored).", "DRT Peak Fit Curve for multiple results"),
                New GraphName(RX_DRTV2_LAMBDA_PLOT, "DRT Dialog Lambda Plot", "The Lambda Plot in the DRT dialog", "Multi-Line Plot"),
                New GraphName(RX_DRTV2_SPECTRUM_REPRODUCTION, "DRT Dialog Spec. Reprod.", "The spectrum reproduction plot in the DRT dialog", "DRT Spectrum Reproduction"),
                New GraphName(RX_DRTV2_GRAPH_3D, "DRT 3D Graph", "The colors for the DRT 3D graph", "Multi Spectrum Plot"),
                New GraphName(RX_DRTV2_QUICK_PLOT, "DRT Quick Plot", "Quick plot of DRT analysis results", "Multi-Line Plot"),
                New GraphName(RX_DRTV2_STATISTICS_PLOT, "DRT Monte-Carlo Statistics Plot", "The plot of results for the Monte-Carlo statistics for DRT.", "Multi-Line Plot"),
                New GraphName(RX_KK_SPECTRUM_DISPLAY, "Legacy KK Spectrum Plot", "The spectrum plot in the (legacy) Kramers-Kronig dialog", "Single Spectrum Plot"),
                New GraphName(RX_KK_RESIDUALS, "Legacy KK Residual Plot", "The residual plot in the (legacy) Kramers-Kronig dialog", "Residual Plot"),
                New GraphName(RX_KK_HISTOGRAM, "Legacy KK Histogram Plot", "The histogram plot in the (legacy) Kramers-Kronig dialog", "Histogram Plot"),
                New GraphName(RX_KK_CDF, "Legacy KK CDF Plot", "The CDF plot in the (legacy) Kramers-Kronig dialog", "CDF Plot"),
                New GraphName(RX_KKV2_SPECTRUM_PLOT, "KK Spectrum Plot", "The spectrum plot in the Kramers-Kronig dialog", "Multi Spectrum Plot"),
                New GraphName(RX_KKV2_RESIDUAL_PLOT, "KK Residual Plot", "The residual plot in the Kramers-Kronig dialog", "Residual Plot"),
                New GraphName(RX_KKV2_HISTOGRAM_PLOT, "KK Histogram Plot", "The histogram plot in the Kramers-Kronig dialog", "Histogram Plot"),
                New GraphName(RX_KKV2_CDF_PLOT, "KK CDF Plot", "The CDF plot in the Kramers-Kronig dialog", "CDF Plot"),
                New GraphName(RX_KKV2_MU_PLOT, "KK Mu Plot", "The Mu-plot in the Kramers-Kronig dialog", "Multi-Line-Scatter Plot"),
                New GraphName(RX_ZHIT_SPECTRUM, "ZHit Spectrum", "The spectrum display in the ZHit dialog", "ZHit Spectrum Plot"),
                New GraphName(RX_ZHIT_RESIDUALS, "ZHit Residuals", "The residual display in the ZHit dialog", "Residual Plot"),
                New GraphName(RX_MODEL_SCREENING, "Model Screening", "The model screening plot", "Single Spectrum Plot"),
                New GraphName(RX_MOTT_SCHOTTKY, "Mott-Schottky", "The Mott-Schottky plot", "CDF Plot"),
                New GraphName(RX_BOOTSTRAP_HISTOGRAM, "Bootstrap Error Histogram", "The histogram plot in Bootstrap error estimation", "Histogram Plot"),
                New GraphName(RX_BOOTSTRAP_CDF, "Bootstrap Error CDF", "The CDF plot in Bootstrap error estimation", "CDF Plot"),
                New GraphName(RX_MULTIFIT, "Multi-Fit Results", "The multi-fit dialog plot", "Multi Spectrum Plot"),
                New GraphName(RX_RAW_DATA_EDIT, "Raw-Data-Editor", "The raw data editor plot", "Single Spectrum Plot"),
                New GraphName(RX_PARAMETER_INFLUENCE_TEST, "Parameter Influence Test", "The plot in the parameter influence tester", "Histogram Plot"),
                New GraphName(RX_WIZARD_POS_SEL, "Wizard Position Selector", "The position selection graph in a fit wizard.", "Single Spectrum Plot"),
                New GraphName(RX_REPORT_NYQUIST_PLOT, "Report Nyquist Plot", "The Nyquist plot created for a report", "Single Spectrum Plot"),
                New GraphName(RX_REPORT_BODE_PLOT, "Report Bode Plot", "The Bode plot created for a report", "Single Spectrum Plot"),
                New GraphName(RX_REPORT_BODEPA_PLOT, "Report Bode PA Plot", "The Bode PA plot created for a report", "Single Spectrum Plot"),
                New GraphName(CS3_MAIN_GRAPH, "CS3 Main Plot", "The main overlay plot of the Circuit Simulator.", "Multi-Line-Scatter Plot"),
                New GraphName(CS3_SINUS_SIM, "CS3 Sinus Simulator Graph", "The graph in the Sinus Simulator window in CS3.", "Sinus-Sim Plot"),
                New GraphName(CS3_SINUS_DOCK, "CS3 Sinus Dock Window", "The graph in the small, dockable sinus simulator in CS3.", "Sinus-Sim Plot")
            }

        End Function

    End Class


End Namespace
