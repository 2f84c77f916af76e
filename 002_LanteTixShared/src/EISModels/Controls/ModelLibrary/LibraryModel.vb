Imports System.Text
Imports System.Xml.Serialization
Imports quasaNia.EquivalentCircuitv2.ModelLibrary

Namespace EISModels.Controls.ModelLibrary
<XmlRoot("LibraryModel"), Serializable()>
Public Class LibraryModel
    Public Sub New()
        ' A new instance has ID -1 and an empty comment list, so GetCommentString works before any
        ' data is loaded.
        ID = -1
        Me.Comments = New List(Of ModelComment)
    End Sub

    Property ID As Integer
    ''' <summary>
    ''' The short element names are the stored XML format, so renaming them stops existing files
    ''' from loading.
    ''' </summary>
    <XmlElement("M")> Property Model As String
    <XmlElement("G")> Property Group As String
    <XmlElement("MC")> Property Comments As List(Of ModelComment)
    ''' <summary>
    ''' Library is not serialized, so it must be assigned after loading. Tiles read it when
    ''' painting.
    ''' </summary>
    <XmlIgnore()> Property Library As LibraryFile

    ''' <summary>
    ''' Example: resource "R1" with comment "c" gives "-&gt; R1" and then "    -&gt; c"; without a
    ''' resource it gives "-&gt; c". Empty comments are skipped.
    ''' </summary>
    Public Function GetCommentString() As String
        Dim sb As New StringBuilder
        If Me.Comments IsNot Nothing AndAlso Me.Comments.Count > 0 Then
            For Each comment As ModelComment In Comments
                If comment.IsOK Then
                    If Not String.IsNullOrEmpty(comment.Resource) Then
                        sb.AppendLine("-> " & comment.Resource)
                        sb.AppendLine("    -> " & comment.Comment)
                    Else
                        sb.AppendLine("-> " & comment.Comment)
                    End If
                End If
            Next
        End If
        Return sb.ToString
    End Function

End Class
End Namespace
