' Edits an ordered list of series types as a row of entry controls in a flow panel. SetList
' rebuilds the rows from a list, and GetList reads their selections back in the same order. The
' editors list and the panel's controls must stay in step. Only one row is checked at a time, and
' that row is the one the remove button acts on.
Imports LanteTix_Shared.GraphStylesv2.Designers
Imports prilarix.jwGraph
Namespace GraphStylesv2.Designers
Public Class SeriesTypeListEditor
    Private ReadOnly editors As List(Of SeriesTypeListEditorEntry)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        editors = New List(Of SeriesTypeListEditorEntry)

    End Sub
    Public Sub SetList(items As IList(Of Series.enumSeriesType))

        ' The old rows leave the panel before they are disposed, so no disposed control stays
        ' shown, and editors is then emptied to match.
        FlpItems.Controls.Clear()

        For Each item In editors
            item.Dispose()
        Next
        editors.Clear()


        For Each item In items
            Dim editor As New SeriesTypeListEditorEntry() With {
                .IsChecked = False,
                .SelectedStyle = item
            }
            AddHandler editor.CheckedClick, AddressOf HandleEditorChecked
            editors.Add(editor)
            FlpItems.Controls.Add(editor)
        Next
    End Sub
    Public Function GetList() As IList(Of Series.enumSeriesType)
        Dim testItems = New List(Of Series.enumSeriesType)
        For Each editor In editors
            testItems.Add(editor.SelectedStyle)
        Next

        Return testItems
    End Function

    ''' <summary>
    ''' Clears every row and then checks the sender, which keeps one checked row across separate
    ''' entry controls.
    ''' </summary>
    Private Sub HandleEditorChecked(sender As Object, e As EventArgs)
        Dim Editor = DirectCast(sender, SeriesTypeListEditorEntry)

        For Each obj In editors
            obj.IsChecked = False
        Next
        Editor.IsChecked = True

    End Sub
    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        ' A new row copies the last row's type, or uses Line when the list is empty.
        Dim val = Series.enumSeriesType.Line
        If editors.Count > 0 Then
            val = editors.Last.SelectedStyle
        End If
        Dim Editor As New SeriesTypeListEditorEntry() With {
            .SelectedStyle = val,
            .IsChecked = False
        }
        AddHandler Editor.CheckedClick, AddressOf HandleEditorChecked

        editors.Add(Editor)
        FlpItems.Controls.Add(Editor)
    End Sub
    ''' <summary>
    ''' Removes the first checked row and does nothing if no row is checked.
    ''' </summary>
    Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        Dim index = -1
        For i = 0 To editors.Count - 1
            If editors(i).IsChecked Then
                index = i
                Exit For
            End If
        Next
        If index <> -1 Then
            Dim editor = editors(index)
            FlpItems.Controls.Remove(editor)
            editors.Remove(editor)
            editor.Dispose()
            ' Moves the check to the row before the removed one: removing index 2 checks index 1,
            ' and removing index 0 checks the new index 0 if any row remains.
            index = Math.Max(0, index - 1)
            If editors.Count > index Then editors(index).IsChecked = True
        End If
    End Sub
End Class
End Namespace
