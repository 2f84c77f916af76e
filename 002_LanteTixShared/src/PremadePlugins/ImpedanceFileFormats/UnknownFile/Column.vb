' Abstract column type with a name and a separate display name.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile
    Public MustInherit Class Column
        Property Name As String
        Property DisplayName As String
    End Class
End Namespace
