' Describes a tool by name and description, plus extra key-value details.
Namespace GeneralTools
Public Interface ITool
    ReadOnly Property Name As String
    ReadOnly Property Description As String
    Function GetAdditionalInformation() As Dictionary(Of String, String)
End Interface

End Namespace
