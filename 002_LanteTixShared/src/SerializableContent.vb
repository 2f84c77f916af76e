''' <summary>
''' One content entry of an exporter: an identifier, an exclusion flag and a formula.
''' </summary>
Public Class SerializableContent
    Public Property Identifier As String = ""
    Public Property Exclude As Boolean = False
    Public Property Formula As String = ""
End Class
