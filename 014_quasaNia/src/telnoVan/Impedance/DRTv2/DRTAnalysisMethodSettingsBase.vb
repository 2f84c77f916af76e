' Empty abstract root that every analysis method's settings type must inherit, per the TSettings
' constraint.
Namespace telnoVan.Impedance.DRTv2
Public MustInherit Class DRTAnalysisMethodSettingsBase

End Class
End Namespace
