' Holds one immutable graph message: a key, its text and a sort order. All three are set once in
' the constructor and are exposed only through read-only properties.
Namespace Classes.GraphMessages
Public Class GraphMessage

    Private _GUID As String
    Private _Message As String
    Private _SortOrder As Integer

    ''' <summary>
    ''' No argument is checked, so a null key or text is stored as given.
    ''' </summary>
    Public Sub New(guid As String, message As String, sortOrder As Integer)
        _GUID = guid
        _Message = message
        _SortOrder = sortOrder
    End Sub

    Public ReadOnly Property GUID As String
        Get
            Return _GUID
        End Get
    End Property

    Public ReadOnly Property Message As String
        Get
            Return _Message
        End Get
    End Property

    Public ReadOnly Property SortOrder As Integer
        Get
            Return _SortOrder
        End Get
    End Property

End Class
End Namespace
