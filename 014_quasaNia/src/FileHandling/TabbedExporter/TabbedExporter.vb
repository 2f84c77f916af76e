Imports System.Text

Namespace FileHandling.TabbedExporter
    ''' <summary>
    ''' Writes columns as tab-separated text: the header lines, then the column headers (one line
    ''' per header line of the columns), then the rows. Short columns leave empty cells.
    ''' </summary>
    Public Class TabbedExporter
        Public Property Columns As New List(Of Column)
        Public Property Header As New List(Of String)
        Public Property IgnoreColumnHeaders As Boolean = False
        Public Property IgnoreExporterHeader As Boolean = False

        Public Function GetText() As String
            Dim sb As New StringBuilder()
            If Not IgnoreExporterHeader AndAlso Header IsNot Nothing Then
                For Each line In Header
                    sb.Append(line).Append(vbCrLf)
                Next
            End If
            If Not IgnoreColumnHeaders AndAlso Columns.Count > 0 Then
                Dim headerLines As Integer = Columns.Max(Function(c) If(c.Header Is Nothing, 0, c.Header.Count))
                For i As Integer = 0 To headerLines - 1
                    Dim idx As Integer = i
                    sb.Append(String.Join(vbTab, Columns.Select(Function(c) If(c.Header IsNot Nothing AndAlso idx < c.Header.Count, c.Header(idx), "")))).Append(vbCrLf)
                Next
            End If
            Dim rows As Integer = If(Columns.Count = 0, 0, Columns.Max(Function(c) Math.Max(c.Length, 0)))
            For r As Integer = 0 To rows - 1
                Dim idx As Integer = r
                sb.Append(String.Join(vbTab, Columns.Select(Function(c) If(idx < c.Length, c(idx), "")))).Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>To the clipboard, or to a file the user picks; False when cancelled or failed.</summary>
        Public Function DoExport(toClipboard As Boolean) As Boolean
            If toClipboard Then Return GeneralTools.modGeneralTools.SetClipboardText(GetText(), True)
            Using sfd As New SaveFileDialog With {.Filter = "Text files|*.txt|All files|*.*", .AddExtension = True, .DefaultExt = ".txt"}
                If sfd.ShowDialog() <> DialogResult.OK Then Return False
                Return DoExport(sfd.FileName)
            End Using
        End Function

        Public Function DoExport(filename As String) As Boolean
            Try
                IO.File.WriteAllText(filename, GetText())
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class
End Namespace
