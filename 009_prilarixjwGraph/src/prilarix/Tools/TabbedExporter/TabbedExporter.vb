Namespace Global.prilarix.Tools.TabbedExporter
''' <summary>
''' Writes columns side by side as tab separated text: the header lines first, then one line per
''' item index; a shorter column leaves its cells empty.
''' </summary>
Public Class TabbedExporter
    Public Shared Function GetText(columns As IList(Of Column)) As String
        Dim sb As New Text.StringBuilder()
        Dim headerLines = If(columns.Count = 0, 0, columns.Max(Function(c) c.Header.Count))
        For h = 0 To headerLines - 1
            sb.AppendLine(String.Join(vbTab, columns.Select(Function(c) If(h < c.Header.Count, c.Header(h), ""))))
        Next
        Dim rows = If(columns.Count = 0, 0, columns.Max(Function(c) Math.Max(0, c.Length)))
        For r = 0 To rows - 1
            sb.AppendLine(String.Join(vbTab, columns.Select(Function(c) If(r < c.Length, c(r), ""))))
        Next
        Return sb.ToString()
    End Function
End Class
End Namespace
