Imports System.Runtime.CompilerServices
Namespace Common.FileFormat
''' <summary>
''' Contains classes and enumerations related to file formats for the LanteTix SDK.
''' </summary>
<CompilerGenerated()>
Public Class NamespaceDoc

End Class
End Namespace
