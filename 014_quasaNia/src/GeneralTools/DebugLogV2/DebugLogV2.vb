Namespace GeneralTools.DebugLogV2
    ''' <summary>A log of titled messages with their level and time.</summary>
    Public Class DebugLogV2
        Public ReadOnly Property Entries As New List(Of Tuple(Of DateTime, LogLevel, String, String))

        Public Sub AddWarning(title As String, text As String)
            Entries.Add(Tuple.Create(DateTime.Now, LogLevel.Warning, title, text))
        End Sub
    End Class
End Namespace
