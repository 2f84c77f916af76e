' Lets the user edit an ordered list of colors, with one entry control per color held in the
' editors list and shown in FlpItems in the same order. SetList rebuilds all entries and GetList
' reads their colors back in that order. Clicking an entry makes it the single checked one, which
' decides what ButtonRemove deletes. A menu of premade lists, built once in the constructor, can
' replace the whole list.
Imports prilarix.jwGraph
Imports prilarix.jwGraph.Series

Namespace GraphStylesv2.Designers
Public Class ColorListEditor

    ''' <summary>
    ''' Entries in display order. This list must stay in step with FlpItems.Controls, because
    ''' GetList and removal index into this list rather than the panel.
    ''' </summary>
    Private ReadOnly editors As New List(Of ColorListEditorEntry)

    Public Sub New()
        InitializeComponent()
        PopulatePremadeMenu()
    End Sub

    Public Sub SetList(items As IList(Of Color))
        ' The panel is cleared before the old entries are disposed, so no disposed control is left
        ' in it.
        FlpItems.Controls.Clear()

        For Each e As ColorListEditorEntry In editors
            e.Dispose()
        Next
        editors.Clear()

        For Each c As Color In items
            Dim e As New ColorListEditorEntry With {
                .IsChecked = False,
                .SelectedColor = c
            }
            AddHandler e.CheckedClick, AddressOf HandleEditorChecked
            editors.Add(e)
            FlpItems.Controls.Add(e)
        Next
    End Sub

    Public Function GetList() As IList(Of Color)
        Dim res As New List(Of Color)

        For Each e As ColorListEditorEntry In editors
            res.Add(e.SelectedColor)
        Next

        Return res
    End Function

    ''' <summary>
    ''' Keeps at most one entry checked: every entry is unchecked first, then the sender is checked.
    ''' </summary>
    Private Sub HandleEditorChecked(sender As Object, e As EventArgs)
        Dim checkedone As ColorListEditorEntry = CType(sender, ColorListEditorEntry)
        For Each e2 As ColorListEditorEntry In editors
            e2.IsChecked = False
        Next
        checkedone.IsChecked = True
    End Sub

    Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
        ' Black is used only when the list is empty. Otherwise the new entry copies the last
        ' color.
        Dim c As Color = Color.Black
        If editors.Count > 0 Then
            c = editors.Last.SelectedColor
        End If

        Dim e2 As New ColorListEditorEntry With {
           .SelectedColor = c,
           .IsChecked = False
        }
        AddHandler e2.CheckedClick, AddressOf HandleEditorChecked
        editors.Add(e2)
        FlpItems.Controls.Add(e2)
    End Sub

    Private Sub ButtonRemove_Click(sender As Object, e As EventArgs) Handles ButtonRemove.Click
        ' A value of -1 means no entry is checked, and in that case the click does nothing.
        Dim currentIndex As Integer = -1

        For i As Integer = 0 To editors.Count - 1
            If editors(i).IsChecked Then
                currentIndex = i
                Exit For
            End If
        Next

        If currentIndex <> -1 Then
            Dim e2 As ColorListEditorEntry = editors(currentIndex)
            FlpItems.Controls.Remove(e2)
            editors.Remove(e2)
            e2.Dispose()

            ' The selection moves to the previous entry, or to the new first entry when the first
            ' was removed. For example, removing index 2 of 3 checks index 1. Removing the only
            ' entry leaves nothing to check.
            currentIndex = Math.Max(0, currentIndex - 1)
            If editors.Count > currentIndex Then
                editors(currentIndex).IsChecked = True
            End If
        End If
    End Sub

    Private Sub PremadeClick(sender As Object, e As EventArgs)
        Dim c As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If c IsNot Nothing Then
            ' Tag holds the PremadeColorList attached in PopulatePremadeMenu, and choosing it
            ' replaces every current entry through SetList.
            If c.Tag IsNot Nothing Then
                Dim list As PremadeColorList = TryCast(c.Tag, PremadeColorList)
                If list IsNot Nothing Then
                    SetList(list.GetList())
                End If
            End If
        End If
    End Sub

    Private Sub PopulatePremadeMenu()
        For Each x As PremadeColorList In GetPremadeColorLists()
            Dim m As New ToolStripMenuItem(x.Name)
            m.Tag = x
            AddHandler m.Click, AddressOf PremadeClick
            PremadeListsToolStripMenuItem.DropDownItems.Add(m)
        Next
    End Sub

    Private Function GetPremadeColorLists() As PremadeColorListCollection
        Return New PremadeColorListCollection From {
            New PremadeColorList("Default Colors", SeriesCollection.GetDefaultColorList()),
            PremadeColorList.Rainbow,
            PremadeColorList.Grayscale
        }
    End Function


End Class
End Namespace
