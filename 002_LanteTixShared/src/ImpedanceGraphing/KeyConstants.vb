' Holds one readable string constant per kind of plot, from single and multi spectrum views to
' residual, CDF, histogram, DRT and simulation plots.
Namespace ImpedanceGraphing
Public Class KeyConstants

  ''' <summary>
  ''' Const values are compiled into every assembly that uses them, so a changed string takes effect
  ''' in other assemblies only after they are rebuilt.
  ''' </summary>
  Public Const STYLE_SINGLE_SPECTRUM As String = "Single Spectrum Plot"
  Public Const STYLE_MULTI_SPECTRUM As String = "Multi Spectrum Plot"
  Public Const STYLE_CIRCLE_VIEW As String = "Circle View Plot"
  Public Const STYLE_RESIDUAL_PLOT As String = "Residual Plot"
  Public Const STYLE_CDF_PLOT As String = "CDF Plot"
  Public Const STYLE_HISTOGRAM_PLOT As String = "Histogram Plot"

  ''' <summary>
  ''' The second group covers generic multi-series line, scatter and marker plots, plus plots tied
  ''' to specific analyses.
  ''' </summary>
  Public Const STYLE_MULTI_LINE_PLOT As String = "Multi-Line Plot"
  Public Const STYLE_MULTI_SCATTER_PLOT As String = "Multi-Scatter Plot"
  Public Const STYLE_MULTI_LINESCATTER_PLOT As String = "Multi-Line-Scatter Plot"
  Public Const STYLE_MULTI_LINE_MARKER_PLOT As String = "Multi-Line Marker Plot"
  Public Const STYLE_ZHIT_SPECTRUM As String = "ZHit Spectrum Plot"
  Public Const STYLE_DRT_SPECTRUM_REPRODUCTION As String = "DRT Spectrum Reproduction"
  Public Const STYLE_DRT_PEAK_FIT_SINGLE As String = "DRT Peak Fit Curve for single result"
  Public Const STYLE_DRT_PEAK_FIT_MULTI As String = "DRT Peak Fit Curve for multiple results"
  Public Const STYLE_SINUS_SIM As String = "Sinus-Sim Plot"

End Class
End Namespace
