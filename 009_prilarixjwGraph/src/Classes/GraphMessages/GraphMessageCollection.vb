' Keeps a keyed list of graph messages and raises MessagesChanged only after a call actually
' alters the list. SetMessage adds or replaces a message by its key, or removes it when the text
' is empty. ClearMessage and Clear remove entries. FullText joins the texts into one block,
' highest SortOrder first, for a renderer to draw.
Namespace Classes.GraphMessages
Public Class GraphMessageCollection
    Implements IReadOnlyCollection(Of GraphMessage)

    Public Event MessagesChanged As EventHandler

    Private ReadOnly list As New List(Of GraphMessage)

    Public ReadOnly Property FullText As String
        Get
            ' Texts are trimmed and separated by one blank line, so with sort orders 1 and 5 the
            ' order-5 text comes first. An empty list gives an empty string.
            Return String.Join(vbNewLine & vbNewLine, (From m In list Order By m.SortOrder Descending Select m.Message.Trim))
        End Get
    End Property

    Public ReadOnly Property Count As Integer Implements IReadOnlyCollection(Of GraphMessage).Count
        Get
            Return list.Count
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of GraphMessage) Implements IEnumerable(Of GraphMessage).GetEnumerator
        Return list.GetEnumerator
    End Function

    Public Sub SetMessage(guid As String, message As String, sortOrder As Integer)
        If String.IsNullOrEmpty(message) Then
            ClearMessage(guid)
        Else
            ' A replaced entry keeps its list position. Entries are added only here, after no key
            ' matched, so each key appears at most once.
            For t = 0 To list.Count - 1
                If list(t).GUID = guid Then
                    list(t) = New GraphMessage(guid, message, sortOrder)
                    OnMessagesChanged(EventArgs.Empty)
                    Return
                End If
            Next
            list.Add(New GraphMessage(guid, message, sortOrder))
            OnMessagesChanged(EventArgs.Empty)
        End If
    End Sub

    Public Sub ClearMessage(guid As String)

        Dim existing = list.FirstOrDefault(Function(msg) msg.GUID = guid)
        If existing IsNot Nothing Then
            list.Remove(existing)
            OnMessagesChanged(EventArgs.Empty)
        End If

    End Sub

    Public Sub Clear()
        If list.Count > 0 Then
            list.Clear()
            OnMessagesChanged(EventArgs.Empty)
        End If
    End Sub

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return list.GetEnumerator
    End Function

    ''' <summary>
    ''' Derived classes can override this to react to changes; skipping the base call suppresses the
    ''' event.
    ''' </summary>
    Protected Overridable Sub OnMessagesChanged(e As EventArgs)
        RaiseEvent MessagesChanged(Me, e)
    End Sub

End Class
End Namespace
