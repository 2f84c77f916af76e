' Lets the user edit an ordered list of marker styles, following the same pattern as the color
' editor: one entry control per marker, held in the editors list and mirrored in FlpItems. SetList
' rebuilds the entries and GetList returns their markers in order. The single entry checked
' through HandleEditorChecked decides what ButtonRemove deletes.
Imports prilarix.jwGraph.Series

Namespace GraphStylesv2.Designers
Public Class MarkerListEditor

    ''' <summary>
    ''' Entries in display order. GetList and removal index into this list, so it must match
    ''' FlpItems.
    ''' </summary>
    Private ReadOnly editors As New List(Of MarkerListEditorEntry)

    Public Sub SetList(items As IList(Of enumMarkerStyle))
        FlpItems.Controls.Clear()

        For Each e As MarkerListEditorEntry In editors
            e.Dispose()
        Next
        editors.Clear()

        ' Each new entry starts unchecked, so after SetList nothing is selected until the user
        ' clicks an entry.
        For Each m As enumMarkerStyle In items
            Dim e As New MarkerListEditorEntry With {
               .IsChecked = False,
               .SelectedMarker = m
            }
            AddHandler e.CheckedClick, AddressOf HandleEditorChecked
            editors.Add(e)
            FlpItems.Controls.Add(e)
        Next
    End Sub

    Public Function GetList() As IList(Of enumMarkerStyle)
        Dim res As New List(Of enumMarkerStyle)

        For Each e As MarkerListEditorEntry In editors
            res.Add(e.SelectedMarker)
        Next

        Return res
    End Function

    Private Sub HandleEditorChecked(sender As Object, e As EventArgs)
        ' Unchecks every entry before checking the sender, so at most one entry stays checked.
        Dim checkedone As MarkerListEditorEntry = CType(sender, MarkerListEditorEntry)
        For Each e2 As MarkerListEditorEntry In editors
            e2.IsChecked = False
        Next
        checkedone.IsChecked = True
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        ' An empty list starts from DotCircle. Otherwise the new entry repeats the last marker.
        Dim c As enumMarkerStyle = enumMarkerStyle.DotCircle

        If editors.Count > 0 Then
            c = editors.Last.SelectedMarker
        End If

        Dim e2 As New MarkerListEditorEntry With {
           .SelectedMarker = c,
           .IsChecked = False
        }
        AddHandler e2.CheckedClick, AddressOf HandleEditorChecked
        editors.Add(e2)
        FlpItems.Controls.Add(e2)
    End Sub

    Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        Dim currentIndex As Integer = -1

        For i As Integer = 0 To editors.Count - 1
            If editors(i).IsChecked Then
                currentIndex = i
                Exit For
            End If
        Next

        If currentIndex <> -1 Then
            Dim e2 As MarkerListEditorEntry = editors(currentIndex)
            FlpItems.Controls.Remove(e2)
            editors.Remove(e2)
            e2.Dispose()

            ' Checks the entry before the removed one, or index 0 if the first entry was removed.
            ' For example, removing index 0 of 3 leaves 2 entries and checks the new first one.
            currentIndex = Math.Max(0, currentIndex - 1)
            If editors.Count > currentIndex Then
                editors(currentIndex).IsChecked = True
            End If
        End If
    End Sub

End Class
End Namespace
