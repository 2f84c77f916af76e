' Declares an empty NamespaceDoc class with no members in the KramersKronig namespace.
Namespace LanteTixWCFLink.KramersKronig
Public Class NamespaceDoc

End Class
End Namespace
