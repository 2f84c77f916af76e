Namespace Common
''' <summary>The Common namespace contains basic and common datatypes, used in various places throughout the SDK</summary>
Public Class NamespaceDoc

End Class
End Namespace
