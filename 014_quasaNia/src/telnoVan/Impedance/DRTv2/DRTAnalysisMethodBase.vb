' Abstract base for DRT analysis methods: each subclass ties a settings type to a result type and
' computes that result from input data and a DRTResult, receiving a cancellation token.
Namespace telnoVan.Impedance.DRTv2
Public MustInherit Class DRTAnalysisMethodBase(Of TSettings As DRTAnalysisMethodSettingsBase, TResult As DRTAnalysisResultBase)

    Public MustOverride Function Calculate(data As DRTInputData, result As DRTResult, settings As TSettings, cancellationToken As System.Threading.CancellationToken) As TResult

End Class
End Namespace
