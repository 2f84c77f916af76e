' Empty abstract root shared by analysis results, which DRTAnalysisResultCollection stores and
' looks up by type.
Namespace telnoVan.Impedance.DRTv2
Public MustInherit Class DRTAnalysisResultBase

End Class
End Namespace
