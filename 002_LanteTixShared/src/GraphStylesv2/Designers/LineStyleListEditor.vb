' Edits an ordered list of line dash styles as a stack of entry controls, one per style, kept in
' the editors list and mirrored in the FlpItems control collection in the same order. SetList
' replaces everything, BtnAdd_Click and ButtonRemove_Click grow or shrink both collections
' together, and GetList reads the styles back in list order. HandleEditorChecked keeps at most one
' entry checked, and removal acts on that checked entry.
Namespace GraphStylesv2.Designers
Public Class LineStyleListEditor
    ''' <summary>
    ''' Owns the entry controls; each one must be added, removed and disposed in step with FlpItems.
    ''' </summary>
    Private ReadOnly editors As List(Of LineStyleListEditorEntry)

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.editors = New List(Of LineStyleListEditorEntry)
    End Sub

    Public Sub SetList(items As IList(Of LineDashStyle))
        ' Old entries are detached from the panel and disposed before the list is cleared, so
        ' repeated calls do not pile up controls; every new entry starts unchecked.
        Me.FlpItems.Controls.Clear()
        For Each e As LineStyleListEditorEntry In Me.editors
            e.Dispose()
        Next
        Me.editors.Clear()
        For Each item As LineDashStyle In items
            Dim entry As New LineStyleListEditorEntry()
            entry.IsChecked = False
            entry.SelectedLineStyle = item
            AddHandler entry.CheckedClick, AddressOf HandleEditorChecked
            Me.editors.Add(entry)
            Me.FlpItems.Controls.Add(entry)
        Next
    End Sub

    Public Function GetList() As IList(Of LineDashStyle)
        Dim lst As New List(Of LineDashStyle)
        For Each entry As LineStyleListEditorEntry In editors
            lst.Add(entry.SelectedLineStyle)
        Next
        Return lst
    End Function

    Private Sub HandleEditorChecked(sender As Object, e As EventArgs)
        Dim sendingEditor As LineStyleListEditorEntry = CType(sender, LineStyleListEditorEntry)
        ' first unselect other editors
        For Each editor As LineStyleListEditorEntry In Me.editors
            ' Clearing every entry before checking the sender gives a single selection across
            ' separate entry controls.
            editor.IsChecked = False
        Next
        sendingEditor.IsChecked = True
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        Dim style As LineDashStyle = LineDashStyle.Solid
        If editors.Count > 0 Then
            ' A new entry copies the last entry's style, or Solid when the list is empty.
            style = editors.Last().SelectedLineStyle
        End If
        Dim entry As New LineStyleListEditorEntry()
        entry.SelectedLineStyle = style
        entry.IsChecked = False
        AddHandler entry.CheckedClick, AddressOf HandleEditorChecked
        Me.editors.Add(entry)
        Me.FlpItems.Controls.Add(entry)
    End Sub

    Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        Dim idxToRemove As Integer = -1
        For i As Integer = 0 To Me.editors.Count - 1
            If editors(i).IsChecked Then
                idxToRemove = i
                Exit For
            End If
        Next
        If idxToRemove <> -1 Then
            Dim entry As LineStyleListEditorEntry = editors(idxToRemove)
            Me.FlpItems.Controls.Remove(entry)
            Me.editors.Remove(entry)
            entry.Dispose()

            ' set the checked entry to one before
            idxToRemove = Math.Max(0, idxToRemove - 1)

            If Me.editors.Count > idxToRemove Then
                Me.editors(idxToRemove).IsChecked = True
            End If
        End If
    End Sub
End Class
End Namespace
