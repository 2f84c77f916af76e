' Column for a file metadata entry, which carries, besides its name and display text, the name of
' the data property it refers to.
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Attributes
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile
Public Class InfoColumn
    Inherits Column

    Public Property DataPropertyName As String
    Public Sub New(Name As String, DataPropertyName As String, DisplayName As String)
        Me.Name = Name
        Me.DataPropertyName = DataPropertyName
        Me.DisplayName = DisplayName
    End Sub
End Class
End Namespace
