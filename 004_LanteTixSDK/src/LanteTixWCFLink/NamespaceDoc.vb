' Declares an empty NamespaceDoc class with no members for the LanteTixWCFLink namespace.
Imports System.ServiceModel
Imports LanteTix_SDK.LanteTixWCFLink.Spectroscopy

Namespace LanteTixWCFLink

    Public Class NamespaceDoc

    End Class
End Namespace
