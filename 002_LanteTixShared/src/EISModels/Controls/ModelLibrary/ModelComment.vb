Imports System.Xml.Serialization

Namespace EISModels.Controls.ModelLibrary
Public Class ModelComment
    Public Sub New()
        ResourceType = CommentResourceType.Undefined
    End Sub

    <XmlElement("R")> Property Resource As String
    <XmlElement("T")> Property ResourceType As CommentResourceType
    <XmlElement("C")> Property Comment As String

    ''' <summary>
    ''' A comment counts if it has a resource or a text; GetCommentString skips the rest.
    ''' </summary>
    Public Function IsOK() As Boolean
        Return Not String.IsNullOrEmpty(Resource) OrElse Not String.IsNullOrEmpty(Comment)
    End Function
End Class
End Namespace
