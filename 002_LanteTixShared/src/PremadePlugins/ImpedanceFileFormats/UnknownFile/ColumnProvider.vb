' Builds a fixed list of 23 data quantities, plus one info column for each metadata entry, and
' lays them all out as a flat display list for a selection control. That list holds a blank entry,
' a data header, the data display names, a file-information header, then the info display names.
' GetDisplayIndexFromDataName maps an internal name to its position in that list. The two lookup
' functions map a position or a display text back to a column object by comparing display names,
' so the first column with matching text wins.
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Attributes
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile
Public Class ColumnProvider
    Public DataColumns As New List(Of Datacolumn)
    Public InfoColumns As New List(Of InfoColumn)
    Public Sub New(Metadata As List(Of Tuple(Of String, String)))
        DataColumns.Add(New Datacolumn("Frequency", "Frequency"))
        DataColumns.Add(New Datacolumn("AngFreq", "Ang. Frequency"))
        DataColumns.Add(New Datacolumn("ZReal", "Z'"))
        DataColumns.Add(New Datacolumn("ZImag", "Z''"))
        DataColumns.Add(New Datacolumn("NegZImag", "-Z''"))
        DataColumns.Add(New Datacolumn("ZAbs", "|Z|"))
        DataColumns.Add(New Datacolumn("Zcomplex", "Z'+Z''i"))


        DataColumns.Add(New Datacolumn("ZpReal", "Zp'"))
        DataColumns.Add(New Datacolumn("ZpImag", "Zp''"))
        DataColumns.Add(New Datacolumn("CReal", "C'"))
        DataColumns.Add(New Datacolumn("CImag", "C''"))
        DataColumns.Add(New Datacolumn("NegCImag", "-C''"))
        DataColumns.Add(New Datacolumn("CAbs", "|C|"))
        DataColumns.Add(New Datacolumn("YReal", "Y'"))
        DataColumns.Add(New Datacolumn("YImag", "Y''"))
        DataColumns.Add(New Datacolumn("NegYImag", "-Y''"))
        DataColumns.Add(New Datacolumn("YAbs", "|Y|"))


        DataColumns.Add(New Datacolumn("EpsReal", "ε'"))
        DataColumns.Add(New Datacolumn("EpsImag", "ε''"))
        DataColumns.Add(New Datacolumn("ModReal", "Mod'"))
        DataColumns.Add(New Datacolumn("ModImag", "Mod''"))


        DataColumns.Add(New Datacolumn("PADegree", "Phase angle / °"))
        DataColumns.Add(New Datacolumn("PARad", "Phase angle / rad"))

        For Each d In Metadata
            ' Each tuple's first item becomes both Name and DataPropertyName, and its second item
            ' becomes the DisplayName, which is the text the lookups below compare against.
            InfoColumns.Add(New InfoColumn(d.Item1, d.Item1, d.Item2))
        Next
    End Sub

    Public Function GetDisplayList() As String()
        Dim ReturnList As New List(Of String)
        ReturnList.AddRange({"", "=== Data ==="})
        ReturnList.AddRange((From c In DataColumns Select c.DisplayName).ToArray())
        ReturnList.Add("=== File Information ===")
        ReturnList.AddRange((From c In InfoColumns Select c.DisplayName).ToArray())
        Return ReturnList.ToArray
    End Function

    Public Function GetDisplayIndexFromDataName(name As String) As Integer
        ' Starts at 2 because positions 0 and 1 hold the blank entry and the data header; for
        ' example, ZReal, the third data column, gives 4.
        Dim index = 2
        For i = 0 To DataColumns.Count - 1
            If DataColumns(i).Name = name Then Return index
            index += 1
        Next
        ' Skips the file-information header, so with 23 data columns the first info column sits at
        ' 26; -1 means the name is in neither list.
        index += 1
        For i = 0 To InfoColumns.Count - 1
            If InfoColumns(i).Name = name Then Return index
            index += 1
        Next
        Return -1
    End Function

    Public Function GetColumnFromDisplayIndex(index As Integer) As Column
        Dim Displaylist = GetDisplayList()
        ' A position past the end gives Nothing, and so do the blank entry and the headers, unless
        ' some column has the same text.
        If index >= Displaylist.Count Then Return Nothing
        For Each d In DataColumns
            If d.DisplayName = Displaylist(index) Then Return d
        Next
        For Each i In InfoColumns
            If i.DisplayName = Displaylist(index) Then Return i
        Next
        Return Nothing
    End Function

    Public Function GetColumnFromDisplayName(name As String) As Column
        If String.IsNullOrEmpty(name) Then Return Nothing
        For Each d In DataColumns
            If d.DisplayName = name Then Return d
        Next
        For Each i In InfoColumns
            If i.DisplayName = name Then Return i
        Next
        Return Nothing
    End Function
End Class

Public Class Datacolumn
    Inherits Column
    Public Sub New(Name As String, DisplayName As String)
        Me.Name = Name
        Me.DisplayName = DisplayName
    End Sub
End Class
End Namespace
