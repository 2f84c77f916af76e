' A generic WinForms user control that lists items implementing IGroup in a grid, one group at a
' time, with a combo box for picking the group. The full list lives in Items. ChangeGroup copies
' the members of the chosen group into ShownItems, which feeds the grid through bdsItems.
' UpdateGroups rebuilds the sorted group names behind cbGroups through bdsGroups.
' Items_ListChanged keeps both in step as the list changes, while BeginUpdate/EndUpdate switch
' that off for bulk edits and rebuild once afterwards. UpdateColumnVisible hides columns that are
' listed or empty in the shown group, and the control adds in-group row moving, file drops, edit
' gating and custom-painted header buttons.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace GeneralTools.GroupsDatagridView
''' <summary>
''' A standard interface giving a Group Property.
''' </summary>
Public Interface IGroup
    ''' <summary>
    ''' Returns the group name for this object
    ''' </summary>
    ''' <returns></returns>
    Property Group As String
End Interface

''' <summary>
''' T must be a reference type so that the null checks and ReferenceEquals on items compile. Every
''' filter, sort and move here compares items by their Group string with plain equality.
''' </summary>
Public Class GroupsDatagridView(Of T As {Class, IGroup})
    Inherits System.Windows.Forms.UserControl

    'Liste mit Hiddencolumns
    Private ReadOnly HiddenColumns As List(Of String)
    ''' <summary>
    ''' Data property names that stay visible even when HideEmptyColumns would hide them as empty; a
    ''' name in HiddenColumns is hidden regardless, because that test is made first.
    ''' </summary>
    Private ReadOnly ForcedVisibleColumns As List(Of String)
    Private ReadOnly bdsItemsListChangedLock As Object

    ''' <summary>
    ''' Handlers get real paths for ordinary file drops, but temporary paths for FileGroupDescriptor
    ''' drops, and those temporary files are deleted as soon as the handlers return.
    ''' </summary>
    Public Event FilesDropped(sender As Object, Files() As String)

    ''' <summary>
    ''' The groupsdatagridview can do drag+drop for (temp)files and will also return the name for temporary outlook (drop) files.
    ''' Temporary files added here through the dragdrop of outlook files are deleted after the filesdropped event.
    ''' </summary>
    Public Const TemporaryFileDropPrefix As String = "jxQMngA8oNtO34KGvgfajp_"
    Public Class SelectedItemChangedEventArgs
        Inherits EventArgs
        ''' <summary>
        ''' The newly selected item.
        ''' </summary>
        ''' <remarks></remarks>
        Public NewSelectedFile As T
    End Class
    ''' <summary>
    ''' Raised when the binding source's current row changes outside an update, and by ClearAll with
    ''' an empty args object whose NewSelectedFile is Nothing.
    ''' </summary>
    Public Event SelectedItemChanged(sender As Object, e As SelectedItemChangedEventArgs)
    Public Event ItemListChanged(sender As Object, e As ComponentModel.ListChangedEventArgs)
    Public Event GroupListChanged(sender As Object, e As ComponentModel.ListChangedEventArgs)
    Public Class ItemGroupChangedEventArgs
        Inherits EventArgs
        Public Item As T
    End Class
    ''' <summary>
    ''' Raised after a Group property change on a list item has rebuilt the shown rows and the group
    ''' list, so handlers already see the item in its new group.
    ''' </summary>
    Public Event ItemGroupChanged(sender As Object, e As ItemGroupChangedEventArgs)
    Public Event ColumnHeaderMouseClick As DataGridViewCellMouseEventHandler
    Public Event TableCellParsing As DataGridViewCellParsingEventHandler
    Public Event HideEmptyColumnsChanged As EventHandler
    Public Event SelectionChanged As EventHandler
    Public Event ContextMenuOpening As EventHandler
    Public Event CellBeginEdit As EventHandler
    Public Event CellEndEdit As EventHandler
    Public Event UpdateEnded As EventHandler

    ''' <summary>
    ''' Text that counts as an empty cell when HideEmptyColumns decides visibility; each value's
    ''' ToString is compared to it.
    ''' </summary>
    Private _EmptyCellContent As String = "---"

    ''' <summary>
    ''' Debounces scrollbar visibility changes: each change restarts the 500 ms interval, so a burst
    ''' of changes leads to one repositioning of the header buttons.
    ''' </summary>
    Private ReadOnly tmrScrollbarBugger As Timer

    Public Sub New()
        Call MyBase.New
        ' Der gesamte Initialisierungscode muss nach dem Aufruf von InitializeComponent() stehen.
        InitializeComponent()
        'Hiddencolumns
        HiddenColumns = New List(Of String)
        ForcedVisibleColumns = New List(Of String)
        bdsItemsListChangedLock = New Object
        tmrScrollbarBugger = New Timer With {.Interval = 500}
        ' Stopping inside the tick makes the timer one-shot until the next scrollbar change starts
        ' it again.
        AddHandler tmrScrollbarBugger.Tick, Sub(s, ev)
                                                UpdateButtonPosition()
                                                tmrScrollbarBugger.Stop()
                                            End Sub
        ' Wired here rather than by Handles; this handler is where a group chosen in the combo box
        ' turns into a ChangeGroup call.
        AddHandler bdsGroups.CurrentChanged, AddressOf bdsGroups_CurrentChanged
        dgvItems.AutoGenerateColumns = True
        ' Seeds the mode that EndUpdate restores, in case it runs before any BeginUpdate.
        LastSizeMode = dgvItems.AutoSizeColumnsMode
        ' Assigning through the property subscribes to ListChanged and builds the first shown list
        ' and group list.
        Items = New BindingList(Of T)
        ' Starts on the group whose name is the empty string.
        ChangeGroup(String.Empty)
        SetStyle(ControlStyles.ResizeRedraw, True)

        DefaultContextEntries = {AutoSizeThisColumnToolStripMenuItem, AutoSizeAllColumnsToolStripMenuItem}
        AdditionalContextmenuEntries = New List(Of ToolStripItem)

        ' The button panel is hosted inside the grid over the header row (Top = 1);
        ' UpdateButtonPosition sets its horizontal position.
        dgvItems.Controls.Add(tlpButtons)
        tlpButtons.BackColor = Color.Transparent
        tlpButtons.Top = 1

        ' Caps the show/hide button at 20 pixels scaled by DPI; at 144 DPI the ratio is 1.5 and
        ' the cap is 30. A maximum width of 0 leaves the width unbounded.
        Using grfx As Graphics = CreateGraphics()
            Dim dxRatio As Single = grfx.DpiY / 96
            btnShowHideColumns.MaximumSize = New Size(0, 20 * dxRatio)
        End Using
        ' The header height is fixed to the panel height plus one so the hosted buttons fit the
        ' header row, and users cannot resize it smaller.
        dgvItems.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        dgvItems.ColumnHeadersHeight = tlpButtons.Height + 1
        dgvItems.ContextMenuStrip = cmsColumns
    End Sub

    Public Property [ReadOnly] As Boolean
        Get
            Return dgvItems.ReadOnly
        End Get
        Set(value As Boolean)
            dgvItems.ReadOnly = value
        End Set
    End Property


    Public Property DropdownBackground As Color
        Get
            Return cbGroups.BackColor
        End Get
        Set(value As Color)
            cbGroups.BackColor = value
            cbGroups.Invalidate()
        End Set
    End Property

    Public Property GroupsTitle As String
        Get
            Return lblGroupsTitle.Text
        End Get
        Set(value As String)
            lblGroupsTitle.Text = value
        End Set
    End Property

    Public Property EmptyCellContent As String
        Get
            Return _EmptyCellContent
        End Get
        Set(value As String)
            ' Visibility is recomputed only when the text actually changes.
            Dim changed As Boolean = Not value = _EmptyCellContent
            _EmptyCellContent = value
            If changed Then UpdateColumnVisible()
        End Set
    End Property

    Private _HideEmptyColumns As Boolean = True
    Public Property HideEmptyColumns As Boolean
        Get
            Return _HideEmptyColumns
        End Get
        Set(value As Boolean)
            ' Visibility is recomputed and the event raised only on a real change; the show/hide
            ' button toggles this property.
            Dim changed As Boolean = Not value = _HideEmptyColumns
            _HideEmptyColumns = value
            If changed Then
                UpdateColumnVisible()
                RaiseEvent HideEmptyColumnsChanged(Me, New EventArgs)
            End If
        End Set
    End Property


    Public ReadOnly Property IsInEditmode As Boolean
        Get
            Return dgvItems.IsCurrentCellInEditMode
        End Get
    End Property

    Public Property AllowPaste As Boolean
        Get
            Return dgvItems.AllowPaste
        End Get
        Set(value As Boolean)
            dgvItems.AllowPaste = value
        End Set
    End Property

    Public Property Multiselect As Boolean
        Get
            Return dgvItems.MultiSelect
        End Get
        Set(value As Boolean)
            dgvItems.MultiSelect = value
        End Set
    End Property

    'Diese Eigenschaft kann vom Benutzer bestimmt werden, um die Namen der Spalten zu bestimmen
    Public Property ColumnRenaming As Dictionary(Of String, String)

    Public Property AutoSizeColumnsMode As DataGridViewAutoSizeColumnsMode
        Get
            Return dgvItems.AutoSizeColumnsMode
        End Get
        Set(value As DataGridViewAutoSizeColumnsMode)
            dgvItems.AutoSizeColumnsMode = value
        End Set
    End Property

    Public Property BackgroundColor As Color
        Get
            Return dgvItems.BackgroundColor
        End Get
        Set(value As Color)
            dgvItems.BackgroundColor = value
            ' Also recolors the combo box, overwriting any DropdownBackground set earlier.
            cbGroups.BackColor = value
        End Set
    End Property


    Private LastSizeMode As DataGridViewAutoSizeColumnsMode

    ''' <summary>
    ''' A copy of the current group's items built by ChangeGroup and bound to bdsItems. Membership
    ''' changes in Items reach it only through a rebuild, or through the direct edits in RemoveItems
    ''' and the move methods.
    ''' </summary>
    Private ShownItems As BindingList(Of T)

    'Soll den Fokus auf der Gruppenbox lassen, um Event ausführung bei ändern der Selection zu verhindern
    Private DontChangeCurrent As Boolean = False

    ''' <summary>
    ''' Appended after a separator each time the context menu opens, so changes take effect at the
    ''' next opening.
    ''' </summary>
    Public AdditionalContextmenuEntries As List(Of ToolStripItem)

    ''' <summary>
    ''' Mouse position in grid client coordinates when the menu opened; the auto-size entry
    ''' hit-tests this point rather than where the mouse is at click time.
    ''' </summary>
    Private cmsOpeningPoint As Point

    ''' <summary>
    ''' Gate for cell editing: CellBeginEdit cancels unless a double-click or an accepted key press
    ''' set this, and CellEndEdit and DisableEditOnClick clear it again.
    ''' </summary>
    Private allowedit As Boolean = False

    ''' <summary>
    ''' The two auto-size entries, re-added at the top of the menu on every opening.
    ''' </summary>
    Private ReadOnly DefaultContextEntries() As ToolStripMenuItem

    ''' <summary>
    ''' Handles drops on both the control and the grid. Ordinary file drops pass their path array
    ''' straight on. Virtual-file drops are first written to temporary files.
    ''' </summary>
    Private Sub dgvItems_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop, dgvItems.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            Dim objRet As Object = e.Data.GetData(DataFormats.FileDrop, True)
            If objRet IsNot Nothing Then
                RaiseEvent FilesDropped(Me, objRet)
            End If
        ElseIf e.Data.GetDataPresent("FileGroupDescriptor") Then
            Try
                ' The helper writes each dropped virtual file to a temporary file whose name
                ' carries TemporaryFileDropPrefix and returns those paths.
                Dim filenames = iwantedue.Windows.Forms.OutlookDataObject.GetTempFilesnamesFromDropEvent(e, TemporaryFileDropPrefix)
                If filenames.Count > 0 Then
                    Try
                        RaiseEvent FilesDropped(Me, filenames.ToArray)
                    Finally
                        For Each fn In filenames
                            IO.File.Delete(fn)
                        Next
                    End Try
                End If
            Catch ex As Exception
                MessageBox.Show(Me, "The dropped files could not be processed: " & ex.Message)
            End Try
        End If
    End Sub

    Private Sub dgvItems_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter, dgvItems.DragEnter
        ' Both formats accepted by DragDrop get an effect here; without it the drop would be
        ' refused and DragDrop would never fire.
        If e.Data.GetDataPresent(DataFormats.FileDrop) Or e.Data.GetDataPresent("FileGroupDescriptor") Then e.Effect = DragDropEffects.All
    End Sub

    ''' <summary>
    ''' Right-aligns the button panel with a one-pixel margin, moving it left of the vertical
    ''' scrollbar when that is shown; with a 500-pixel grid, a 120-pixel panel and a 17-pixel
    ''' scrollbar, Left is 362, or 379 without the scrollbar.
    ''' </summary>
    Private Sub UpdateButtonPosition()
        If dgvItems.VScrollVisible Then
            tlpButtons.Left = dgvItems.Width - tlpButtons.Width - SystemInformation.VerticalScrollBarWidth - 1
        Else
            tlpButtons.Left = dgvItems.Width - tlpButtons.Width - 1
        End If
    End Sub

    Private Sub GroupsDatagridView_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        ' Repaints the combo box, whose look depends on the new size.
        cbGroups.Refresh()
        UpdateButtonPosition()
    End Sub

    Public ReadOnly Property TotalItemCount As Integer
        Get
            Return Items.Count
        End Get
    End Property

    Public Property DGVDoubleBufferd As Boolean
        Get
            Return dgvItems.DoubleBuffered
        End Get
        Set(value As Boolean)
            dgvItems.DoubleBuffered = value
        End Set
    End Property


    ''' <summary>
    ''' Returns a copy, so changing the returned list does not change the rows in the grid.
    ''' </summary>
    Public ReadOnly Property VisibleItems As List(Of T)
        Get
            Dim VI As New List(Of T)
            If ShownItems Is Nothing Then Return VI
            VI.AddRange(ShownItems)
            Return VI
        End Get
    End Property

    Private _Items As BindingList(Of T)

    Public Property Items As BindingList(Of T)
        Set(value As BindingList(Of T))
            ' Removing first unsubscribes the old list and keeps a single subscription when the same
            ' list is assigned again.
            If _Items IsNot Nothing Then RemoveHandler _Items.ListChanged, AddressOf Items_ListChanged
            _Items = value
            AddHandler _Items.ListChanged, AddressOf Items_ListChanged
            ' Shows the same group name over the new list before refreshing the group names, so a
            ' group that still exists stays selected.
            ChangeGroup(_CurrentGroup)
            UpdateGroups()
        End Set
        Get
            Return _Items
        End Get
    End Property

    Public Property DGVSelectionMode As DataGridViewSelectionMode
        Get
            Return dgvItems.SelectionMode
        End Get
        Set(value As DataGridViewSelectionMode)
            dgvItems.SelectionMode = value
        End Set
    End Property


    Private _CurrentGroup As String

    ''' <summary>
    ''' Any name may be set, including one no item has; the grid then shows an empty set.
    ''' </summary>
    Public Property ShownGroup As String
        Get
            Return _CurrentGroup
        End Get
        Set(value As String)
            ChangeGroup(value)
        End Set
    End Property

    Public ReadOnly Property GroupNames As List(Of String)
        Get
            ' Distinct group names of all items, ordered by CompareGroups rather than
            ' alphabetically.
            Dim names = (From i In _Items Select i.Group).Distinct.ToList
            names.Sort(AddressOf CompareGroups)
            Return names
        End Get
    End Property

    Public Property ActiveItem As T
        Set(value As T)
            ' Items not in the list, and the item that is already active, are ignored.
            If Not Items.Contains(value) Then Return
            If Object.ReferenceEquals(ActiveItem, value) Then Return
            ' Switching group first puts the item into the list bound to bdsItems; otherwise
            ' IndexOf would not find it.
            If ShownGroup <> value.Group Then ChangeGroup(value.Group)
            bdsItems.Position = bdsItems.IndexOf(value)
        End Set
        Get
            ' Returns Nothing while binding is suspended, as during ClearAll.
            If bdsItems Is Nothing OrElse bdsItems.IsBindingSuspended Then Return Nothing
            If bdsItems.Current Is Nothing Then Return Nothing
            Return bdsItems.Current
        End Get
    End Property

    Public ReadOnly Property CurrentGroupItems As List(Of T)
        Get
            Return Me.ItemsFromGroup(_CurrentGroup)
        End Get
    End Property
    ''' <summary>
    ''' Default property, so control("A") gives the items of group "A". It builds a new list on each
    ''' call, skips null entries and returns an empty list for a Nothing group.
    ''' </summary>
    Default Public ReadOnly Property ItemsFromGroup(Group As String) As List(Of T)
        Get
            If Items Is Nothing OrElse Group Is Nothing Then Return New List(Of T)
            Return (From i In Items Where i IsNot Nothing AndAlso i.Group = Group).ToList
        End Get
    End Property

    ''' <summary>
    ''' From the active row to the end of the shown rows, including the active row: with shown rows
    ''' a, b, c and b active, the result is b, c.
    ''' </summary>
    Public ReadOnly Property ItemsUnderCurrent As List(Of T)
        Get
            Dim Items As New List(Of T)
            If ActiveItem IsNot Nothing Then
                Dim index = ShownItems.IndexOf(ActiveItem)
                For i As Integer = index To ShownItems.Count - 1
                    Items.Add(ShownItems.Item(i))
                Next
            End If
            Return Items
        End Get
    End Property

    ''' <summary>
    ''' From the first shown row up to the active row, inclusive: with shown rows a, b, c and b
    ''' active, the result is a, b.
    ''' </summary>
    Public ReadOnly Property ItemsOverCurrent As List(Of T)
        Get
            Dim Items As New List(Of T)
            If ActiveItem IsNot Nothing Then
                Dim index = ShownItems.IndexOf(ActiveItem)
                For i As Integer = 0 To index
                    Items.Add(ShownItems.Item(i))
                Next
            End If
            Return Items
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when the grid's row count differs from the binding source count, so callers
    ''' must allow for that. Otherwise it returns the data-bound items of the selected rows, in the
    ''' order SelectedRowsOrdered gives them.
    ''' </summary>
    Public ReadOnly Property SelectedItemsInGroup As List(Of T)
        Get
            If dgvItems.RowCount <> CType(dgvItems.DataSource, BindingSource).Count Then
                Return Nothing
            Else
                Dim SelectedItems As New List(Of T)
                For Each selected In SelectedRowsOrdered(dgvItems)
                    If selected.Index > CType(selected.DataGridView.DataSource, BindingSource).Count Then Continue For
                    If selected.DataGridView.Rows.Contains(selected) Then
                        If selected.DataBoundItem IsNot Nothing Then SelectedItems.Add(CType(selected.DataBoundItem, T))
                    End If
                Next
                Return SelectedItems
            End If

        End Get
    End Property

    ''' <summary>
    ''' we never serialize file items.
    ''' </summary>
    ''' <returns></returns>
    Public Function ShouldSerializeItems() As Boolean
        ' Follows the ShouldSerialize<Property> naming convention, so the Windows Forms designer
        ' never writes Items into form code.
        Return False
    End Function

    ''' <summary>
    ''' we never serialize shownitems.
    ''' </summary>
    ''' <returns></returns>
    Public Function ShouldSerializeShownItems() As Boolean
        Return False
    End Function

#Region "Methods"

    ''' <summary>
    ''' Names are data property names; a duplicate is ignored, and each real addition recomputes
    ''' visibility at once.
    ''' </summary>
    Public Sub AddHiddenColumn(DataPropertyName As String)
        If HiddenColumns.Contains(DataPropertyName) Then Exit Sub
        HiddenColumns.Add(DataPropertyName)
        UpdateColumnVisible()
    End Sub
    Public Sub ClearHiddenColumns()
        If HiddenColumns.Count = 0 Then Exit Sub
        HiddenColumns.Clear()
        UpdateColumnVisible()
    End Sub

    ''' <summary>
    ''' Replaces the whole list and always recomputes, even when the new names equal the old ones.
    ''' </summary>
    Public Sub ClearAndAddHiddenColumns(DataPropertyNames As IEnumerable(Of String))
        HiddenColumns.Clear()
        HiddenColumns.AddRange(DataPropertyNames)
        UpdateColumnVisible()
    End Sub

    Public Sub AddVisibleColumn(DataPropertyName As String)
        If ForcedVisibleColumns.Contains(DataPropertyName) Then Exit Sub
        ForcedVisibleColumns.Add(DataPropertyName)
        UpdateColumnVisible()
    End Sub
    Public Sub ClearVisibleColumns()
        If ForcedVisibleColumns.Count = 0 Then Exit Sub
        ForcedVisibleColumns.Clear()
        UpdateColumnVisible()
    End Sub

    ''' <summary>
    ''' Passing Nothing just clears the forced-visible list.
    ''' </summary>
    Public Sub ClearAndAddVisibleColumns(DataPropertyNames As IEnumerable(Of String))
        ForcedVisibleColumns.Clear()
        If Not DataPropertyNames Is Nothing Then ForcedVisibleColumns.AddRange(DataPropertyNames)
        UpdateColumnVisible()
    End Sub

    Public Sub SelectAll()
        dgvItems.SelectAll()
    End Sub

    Public Sub PerformPaste()
        dgvItems.PerformPaste()
    End Sub

    Public Sub PerformCopy()
        dgvItems.DoCopy()
    End Sub

    ''' <summary>
    ''' Runs on every DataSourceChanged, so headers are renamed again whenever columns are
    ''' regenerated. Only data-bound columns whose property name is a key are renamed; the rest keep
    ''' their header text.
    ''' </summary>
    Public Sub RenameColumns()
        If Me.ColumnRenaming Is Nothing Then Exit Sub
        For Each Column As DataGridViewColumn In dgvItems.Columns
            If Column.IsDataBound Then
                If Me.ColumnRenaming.ContainsKey(Column.DataPropertyName) Then Column.HeaderText = Me.ColumnRenaming.Item(Column.DataPropertyName)
            End If
        Next
    End Sub

#Region "Sorting"


    ''' <summary>
    ''' Sorts only the shown group and places it first in Items, with the other groups after it in
    ''' their old order: for a1(g), b(h), a2(g) sorted on g, the result is the sorted a1/a2 followed
    ''' by b.
    ''' </summary>
    Public Sub SortCurrentGroupAscending(Comparer As IComparer(Of T))
        Dim currentgroup As String = ShownGroup
        Dim sorted As List(Of T) = Items.Where(Function(x) x.Group = currentgroup).ToList
        sorted.Sort(Comparer)
        sorted.AddRange(Items.Where(Function(x) x.Group <> currentgroup))
        UpdateAfterSort(currentgroup, sorted)
    End Sub

    ''' <summary>
    ''' Keys are compared with the default comparer, so the selector must return values of mutually
    ''' comparable types.
    ''' </summary>
    Public Sub SortCurrentGroupAscending(Selector As Func(Of T, Object))
        Dim currentgroup As String = ShownGroup
        Dim sorted As List(Of T) = Items.Where(Function(x) x.Group = currentgroup).OrderBy(Selector).ToList
        sorted.AddRange(Items.Where(Function(x) x.Group <> currentgroup))
        UpdateAfterSort(currentgroup, sorted)
    End Sub

    Public Sub SortCurrentGroupDescending(Selector As Func(Of T, Object))
        Dim currentgroup As String = ShownGroup
        Dim sorted As List(Of T) = Items.Where(Function(x) x.Group = currentgroup).OrderByDescending(Selector).ToList
        sorted.AddRange(Items.Where(Function(x) x.Group <> currentgroup))
        UpdateAfterSort(currentgroup, sorted)
    End Sub


    ''' <summary>
    ''' Rewrites Items in the new order inside BeginUpdate, so the Clear and each Add are ignored by
    ''' Items_ListChanged. It then reshows the group captured before sorting.
    ''' </summary>
    Private Sub UpdateAfterSort(currentgroup As String, sorted As List(Of T))
        BeginUpdate()
        Items.Clear()
        For Each item In sorted
            Items.Add(item)
        Next
        EndUpdate()
        ChangeGroup(currentgroup)
        UpdateGroups()
    End Sub


#End Region

    ''' <summary>
    ''' Multiplies the current size, so every call scales again; at 120 DPI a 20-pixel button
    ''' becomes 25.
    ''' </summary>
    Public Sub AutoScaleUpDownButtons()
        Using grfx As Graphics = CreateGraphics()
            Dim dxRatio As Single = grfx.DpiY / 96
            btnMoveDown.Width *= dxRatio
            btnMoveDown.Height *= dxRatio
            btnMoveUp.Width *= dxRatio
            btnMoveUp.Height *= dxRatio
        End Using
    End Sub

    ''' <summary>
    ''' Column is a grid column index, not a data property name.
    ''' </summary>
    Public Sub SetMinWidth(Column As Integer, MinWidth As Integer)
        dgvItems.Columns(Column).MinimumWidth = MinWidth
    End Sub

    Public Function ColumnCount() As Integer
        Return dgvItems.Columns.Count
    End Function

    Public Property FirstGroup As String = String.Empty

    ''' <summary>
    ''' Orders group names. Two names starting with "{" are compared only by their text before the
    ''' first "_", so "{a}_1" and "{a}_2" compare as equal. Other names are ordered by length first,
    ''' then by text, so "9" sorts before "10".
    ''' </summary>
    Private Function CompareGroups(x As String, y As String) As Integer
        ' the FirstGroup, if set, always goes first.
        If x = y Then Return 0
        If Not String.IsNullOrEmpty(FirstGroup) Then
            If x = FirstGroup Then Return -1
            If y = FirstGroup Then Return 1
        End If

        ' otherwise groups starting with "{" go first
        Dim GroupRoot0 = x.StartsWith("{")
        Dim GroupRoot1 = y.StartsWith("{")
        If GroupRoot0 AndAlso GroupRoot1 Then
            Dim x2 As String() = x.Split("_"c)
            Dim y2 As String() = y.Split("_"c)

            Return x2(0).CompareTo(y2(0))
        ElseIf GroupRoot0 AndAlso Not GroupRoot1 Then
            Return -1
        ElseIf Not GroupRoot0 AndAlso GroupRoot1 Then
            Return 1
        ElseIf x.Length <> y.Length Then
            Return x.Length.CompareTo(y.Length)
        Else
            Return x.CompareTo(y)
        End If
    End Function

    ''' <summary>
    ''' Rebuilds the combo box's list only when the names differ in count or in order. When the list
    ''' really changes, it reselects the previous group if it still exists, or else the first one,
    ''' and raises GroupListChanged.
    ''' </summary>
    Public Sub UpdateGroups()
        Dim currentgroup As String = _CurrentGroup
        Dim GroupNames As New BindingList(Of String)(Me.GroupNames)
        If bdsGroups.Count <> GroupNames.Count Then
            ' Keeps the rebinding from firing bdsGroups_CurrentChanged and switching groups by
            ' itself.
            DontChangeCurrent = True
            BeginControlUpdate(cbGroups)
            ' The combo box is detached while the binding source gets its new list and is then
            ' bound again.
            cbGroups.DataSource = Nothing
            bdsGroups.DataSource = GroupNames
            cbGroups.DataSource = bdsGroups
            cbGroups.Enabled = GroupNames.Count > 0
            DontChangeCurrent = False
            EndControlUpdate(cbGroups)
            ' If no group names remain, nothing is reselected and the grid keeps its current rows.
            If (GroupNames IsNot Nothing AndAlso GroupNames.Count > 0 AndAlso GroupNames.Contains(currentgroup)) Then
                ChangeGroup(currentgroup)
            ElseIf (GroupNames IsNot Nothing AndAlso GroupNames.Count > 0) Then
                ChangeGroup(GroupNames.First)
            End If
            RaiseEvent GroupListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
        Else
            ' Same count: names are compared position by position, and the first mismatch rebinds
            ' once and stops the loop; if every name matches, nothing happens and no event is
            ' raised.
            For i = 0 To bdsGroups.Count - 1
                If bdsGroups.Item(i).ToString <> GroupNames(i) Then
                    BeginControlUpdate(cbGroups)
                    DontChangeCurrent = True
                    bdsGroups.DataSource = GroupNames
                    cbGroups.Enabled = GroupNames.Count > 0
                    DontChangeCurrent = False
                    EndControlUpdate(cbGroups)
                    If (GroupNames IsNot Nothing AndAlso GroupNames.Count > 0 AndAlso GroupNames.Contains(currentgroup)) Then
                        ChangeGroup(currentgroup)
                    ElseIf (GroupNames IsNot Nothing AndAlso GroupNames.Count > 0) Then
                        ChangeGroup(GroupNames.First)
                    End If
                    RaiseEvent GroupListChanged(Me, New ListChangedEventArgs(ListChangedType.Reset, -1))
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Only removals of more than one item are batched; a single removal lets Items_ListChanged
    ''' update the view for that one change.
    ''' </summary>
    Public Sub RemoveItems(Items As List(Of T), DoDispose As Boolean)
        If Items.Count > 1 Then BeginUpdate()
        ' Disposal is decided once for the type T, not for each item.
        Dim dodispose_ As Boolean = DoDispose AndAlso GetType(IDisposable).IsAssignableFrom(GetType(T))
        For Each item In Items
            If Me.Items.Contains(item) Then Me.Items.Remove(item)
            ' The shown copy is edited directly, because it is a separate list and removing from
            ' Items does not change it.
            If Me.ShownItems.Contains(item) Then Me.ShownItems.Remove(item)
            If dodispose_ Then DirectCast(item, IDisposable).Dispose()
        Next
        If Items.Count > 1 Then EndUpdate()
    End Sub

    ''' <summary>
    ''' Sets the shown group and rebinds the grid to a fresh copy of that group's items. This is the
    ''' single place where ShownItems is replaced.
    ''' </summary>
    Public Sub ChangeGroup(NewGroup As String)
        _CurrentGroup = NewGroup
        ShownItems = New BindingList(Of T)((From i In Items Where i.Group = _CurrentGroup).ToList)
        bdsItems.DataSource = ShownItems
        ' The combo box is synced only when it lists the name, so a group with no items leaves its
        ' selection as it was.
        If _CurrentGroup IsNot Nothing AndAlso cbGroups.Items.Contains(_CurrentGroup) Then cbGroups.SelectedItem = _CurrentGroup
        UpdateColumnVisible()
    End Sub

    ''' <summary>
    ''' Moving bdsGroups raises its CurrentChanged, which switches the shown group through
    ''' bdsGroups_CurrentChanged; focus then returns to the grid.
    ''' </summary>
    Private Sub ButtonNextClicked(sender As Object, e As EventArgs)
        bdsGroups.MoveNext()
        dgvItems.Focus()
    End Sub

    Private Sub ButtonPrevClicked(sender As Object, e As EventArgs)
        bdsGroups.MovePrevious()
        dgvItems.Focus()
    End Sub


    ''' <summary>
    ''' Silent while RaiseListChangedEvents is off, so bulk updates and row moves do not report
    ''' every intermediate position.
    ''' </summary>
    Private Sub bdsItems_CurrentChanged(sender As Object, e As EventArgs) Handles bdsItems.CurrentChanged
        If bdsItems.RaiseListChangedEvents Then
            RaiseEvent SelectedItemChanged(Me, New SelectedItemChangedEventArgs With {.NewSelectedFile = CType(bdsItems.Current, T)})
        End If
    End Sub

    ''' <summary>
    ''' Keeps the shown rows and group names in step with changes to Items, then recomputes column
    ''' visibility, since emptiness may have changed. It forwards the original event with the list
    ''' as sender.
    ''' </summary>
    Private Sub Items_ListChanged(sender As Object, e As ListChangedEventArgs)
        ' BeginUpdate and the move buttons turn this off, which makes every change during them
        ' pass through unhandled.
        If Not bdsItems.RaiseListChangedEvents Then Exit Sub
        If e.PropertyDescriptor IsNot Nothing AndAlso e.PropertyDescriptor.Name = "Group" Then
            ' Taken before the rebuild, while NewIndex still points at the changed item in Items.
            Dim Item As T = CType(sender, BindingList(Of T))(e.NewIndex)
            ChangeGroup(_CurrentGroup)
            UpdateGroups()
            RaiseEvent ItemGroupChanged(Me, New ItemGroupChangedEventArgs With {.Item = Item})
        ElseIf e.ListChangedType = ListChangedType.ItemAdded Or e.ListChangedType = ListChangedType.ItemDeleted Then
            UpdateGroups()
            If e.ListChangedType = ListChangedType.ItemDeleted Then
                ' The index of a deleted item is no longer usable, so the shown copy is rebuilt
                ' only if it still holds an item that is gone from Items.
                If ShownItems.Any(Function(i) Not Items.Contains(i)) Then ChangeGroup(_CurrentGroup)
            ElseIf e.NewIndex >= 0 AndAlso Items.Count > e.NewIndex Then
                If Items.Item(e.NewIndex) IsNot Nothing Then
                    ' An added item is shown only when it belongs to the shown group; additions to
                    ' other groups need no rebuild.
                    If Items(e.NewIndex).Group = _CurrentGroup Then
                        ChangeGroup(_CurrentGroup)
                    End If
                End If
            End If
        End If
        UpdateColumnVisible()
        RaiseEvent ItemListChanged(sender, e)
    End Sub

    ''' <summary>
    ''' Starts a bulk change: column auto-sizing is switched off and list change events are muted
    ''' until EndUpdate. Pair each call with one EndUpdate and do not nest them; otherwise the
    ''' second call records None as the mode to restore.
    ''' </summary>
    Public Sub BeginUpdate()
        BeginUpdate(False)
    End Sub

    Private Sub BeginUpdate(SuspendBinding As Boolean)
        LastSizeMode = dgvItems.AutoSizeColumnsMode
        dgvItems.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
        bdsItems.RaiseListChangedEvents = False
        bdsGroups.RaiseListChangedEvents = False
    End Sub

    Public Sub EndUpdate()
        EndUpdate(False)
    End Sub

    ''' <summary>
    ''' Ends a bulk change: re-enables events, resets both bindings and raises ItemListChanged with
    ''' Reset, then rebuilds the shown rows and groups once. It restores the saved auto-size mode
    ''' and finally raises UpdateEnded.
    ''' </summary>
    Private Sub EndUpdate(ResumeBinding As Boolean)
        If ResumeBinding Then
            bdsItems.ResumeBinding()
            bdsGroups.ResumeBinding()
        End If

        bdsItems.RaiseListChangedEvents = True
        bdsGroups.RaiseListChangedEvents = True

        bdsItems.ResetBindings(False)
        bdsGroups.ResetBindings(False)
        Dim args = New ListChangedEventArgs(ListChangedType.Reset, -1)
        RaiseEvent ItemListChanged(Me, args)

        ChangeGroup(_CurrentGroup)
        UpdateGroups()
        dgvItems.AutoSizeColumnsMode = LastSizeMode


        RaiseEvent UpdateEnded(Me, EventArgs.Empty)
    End Sub

    Private Sub UpdateColumnVisible()
        ' Without hiding rules, or before any data source exists, every column is shown and the
        ' counter reads zero.
        If (Not HideEmptyColumns AndAlso HiddenColumns?.Count = 0) OrElse bdsItems Is Nothing OrElse bdsItems.DataSource Is Nothing Then
            btnShowHideColumns.Text = "0 columns hidden."
            For Each col As DataGridViewColumn In dgvItems.Columns
                col.Visible = True
            Next
            Exit Sub
        End If

        Dim data As BindingList(Of T) = bdsItems.DataSource
        Dim HiddenColumnsCount As Integer = 0
        Dim currentsourcecount_0 As Boolean = data.Count = 0
        For Each Column As DataGridViewColumn In dgvItems.Columns
            ' AndAlso binds tighter than OrElse, so a column is hidden when it is listed in
            ' HiddenColumns, or when the shown group has no rows at all.
            If HiddenColumns IsNot Nothing AndAlso HiddenColumns.Contains(Column.DataPropertyName) OrElse currentsourcecount_0 Then
                Column.Visible = False
            ElseIf HideEmptyColumns Then
                ' A column stays visible if any item has a non-null value whose text differs from
                ' EmptyCellContent: values "---", Nothing, "---" hide it, while "---", "5" keep
                ' it.
                Dim shouldbevisible As Boolean = Not data.All(
                    Function(a)
                        ' Properties are looked up on each item's runtime type, so properties of
                        ' derived types are found too.
                        Dim itemType As Type = a.GetType
                        Dim p As System.Reflection.PropertyInfo = itemType.GetProperty(Column.DataPropertyName)
                        ' An item without the property counts as empty for that column.
                        If p Is Nothing Then Return True
                        Dim value = p.GetValue(a, Nothing)
                        Return value Is Nothing OrElse value.ToString = EmptyCellContent
                    End Function)
                Dim forcedvisible As Boolean = False
                If ForcedVisibleColumns IsNot Nothing AndAlso ForcedVisibleColumns.Contains(Column.DataPropertyName) Then forcedvisible = True
                Column.Visible = shouldbevisible Or forcedvisible
                If Not Column.Visible Then HiddenColumnsCount += 1
            Else
                Column.Visible = True
            End If
        Next
        ' Only columns hidden as empty are counted; listed columns and those hidden because the
        ' group has no rows are not.
        btnShowHideColumns.Text = HiddenColumnsCount & " columns hidden."
    End Sub

    Private Sub bdsGroups_CurrentChanged(sender As Object, e As EventArgs)
        ' Skipped while UpdateGroups rebinds the combo box, so rebinding does not change the shown
        ' group.
        If DontChangeCurrent Then Exit Sub
        If bdsGroups.Current Is Nothing Then Exit Sub
        ChangeGroup(bdsGroups.Current.ToString)
    End Sub

    ''' <summary>
    ''' Suspending binding first stops the grid from reading the lists while they are cleared and
    ''' disposed. While it is suspended, ActiveItem returns Nothing.
    ''' </summary>
    Public Sub ClearAll(DoDispose As Boolean)
        bdsItems.SuspendBinding()
        ShownItems.Clear()
        If DoDispose AndAlso GetType(IDisposable).IsAssignableFrom(GetType(T)) Then
            For Each item In Items
                DirectCast(CType(item, Object), IDisposable).Dispose()
            Next
        End If
        Items.Clear()
        UpdateGroups()
        bdsItems.ResumeBinding()
        ' Tells listeners that nothing is selected now; NewSelectedFile is left as Nothing.
        RaiseEvent SelectedItemChanged(Me, New SelectedItemChangedEventArgs)
    End Sub

#Region "DataGridView/DataTable"

    ''' <summary>
    ''' Each new column gets the shared context menu on its cells and header and is sized to its
    ''' content.
    ''' </summary>
    Private Sub dgvItems_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles dgvItems.ColumnAdded
        If e.Column.Index < 0 Then Exit Sub
        e.Column.ContextMenuStrip = cmsColumns
        e.Column.HeaderCell.ContextMenuStrip = cmsColumns
        dgvItems.AutoResizeColumn(e.Column.Index, DataGridViewAutoSizeColumnMode.AllCells)
    End Sub

    Private Sub AutoSizeThisColumnToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoSizeThisColumnToolStripMenuItem.Click
        Dim cp = cmsOpeningPoint
        Dim hti As DataGridView.HitTestInfo = dgvItems.HitTest(cp.X, cp.Y)
        ' A header hit exits here, and a None hit carries column index -1, so only a hit on a cell
        ' gets past both checks.
        If hti.Type <> DataGridViewHitTestType.Cell AndAlso hti.Type <> DataGridViewHitTestType.None Then Exit Sub
        If hti.ColumnIndex < 0 OrElse hti.ColumnIndex >= dgvItems.ColumnCount Then Exit Sub
        Try
            dgvItems.AutoResizeColumn(hti.ColumnIndex, DataGridViewAutoSizeColumnMode.AllCells)
        Catch ex As Exception
            MessageBox.Show(Me, "The column " & hti.ColumnIndex.ToString & " could not be resized successfully: " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the menu on each opening: the defaults, then a separator and the extra entries if
    ''' there are any. Handlers of ContextMenuOpening can change it before it shows.
    ''' </summary>
    Private Sub cmsColumns_Opening(sender As Object, e As CancelEventArgs) Handles cmsColumns.Opening

        cmsColumns.Items.Clear()
        cmsColumns.Items.AddRange(DefaultContextEntries)
        If AdditionalContextmenuEntries IsNot Nothing AndAlso AdditionalContextmenuEntries.Count > 0 Then
            cmsColumns.Items.Add(New ToolStripSeparator)
            cmsColumns.Items.AddRange(AdditionalContextmenuEntries.ToArray)
        End If
        RaiseEvent ContextMenuOpening(Me, New EventArgs)
        cmsOpeningPoint = dgvItems.PointToClient(Control.MousePosition)
    End Sub

    Private Sub dgvItems_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvItems.ColumnHeaderMouseClick
        RaiseEvent ColumnHeaderMouseClick(sender, e)
    End Sub

    ''' <summary>
    ''' Shows a message for any grid data error; the user can retry the input or press ESC.
    ''' </summary>
    Private Sub dgvItems_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles dgvItems.DataError
        MessageBox.Show(Me, "The value you entered is invalid, or an error occured. Please try again, or cancel by pressing ESC.", "Data Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

    Private Sub AutoSizeAllColumnsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AutoSizeAllColumnsToolStripMenuItem.Click
        Try
            For i As Integer = 0 To dgvItems.Columns.Count - 1
                dgvItems.AutoResizeColumn(i, DataGridViewAutoSizeColumnMode.AllCells)
            Next
        Catch ex As Exception
            MessageBox.Show(Me, "The columns could not be resized successfully: " & ex.Message)
        End Try
    End Sub

    Private Sub dgvItems_DataSourceChanged(sender As Object, e As EventArgs) Handles dgvItems.DataSourceChanged
        Call RenameColumns()
    End Sub

#End Region


    Public Sub SetNoLinesText(text As String)
        dgvItems.NoLinesText = text
    End Sub


    Private Sub dgvItems_CellParsing(sender As Object, e As DataGridViewCellParsingEventArgs) Handles dgvItems.CellParsing
        RaiseEvent TableCellParsing(sender, e)
    End Sub

    ''' <summary>
    ''' Shared by the three header buttons: disabling a button also hides it, and enabling it shows
    ''' it again.
    ''' </summary>
    Private Sub btnShowHideColumns_EnabledChanged(sender As Object, e As EventArgs) Handles btnShowHideColumns.EnabledChanged, btnMoveDown.EnabledChanged, btnMoveUp.EnabledChanged
        Dim btn = DirectCast(sender, Button)
        btn.Visible = btn.Enabled
    End Sub

    Private Sub btnShowHideColumns_Click(sender As Object, e As EventArgs) Handles btnShowHideColumns.Click
        ' Commits any pending edit first, so the recomputed visibility sees the new value.
        dgvItems.EndEdit()
        HideEmptyColumns = Not HideEmptyColumns
    End Sub

    ''' <summary>
    ''' Restarting the timer here debounces both scrollbars' visibility changes into one
    ''' repositioning.
    ''' </summary>
    Private Sub dgvItems_HScrollVisibleChanged(sender As Object, e As EventArgs) Handles dgvItems.HScrollVisibleChanged, dgvItems.VScrollVisibleChanged
        tmrScrollbarBugger.Stop()
        tmrScrollbarBugger.Start()
    End Sub


    ''' <summary>
    ''' Custom painting for the three header buttons. It draws a vertical gradient, swaps its ends
    ''' while the mouse is over the button, and lightens both colors while the left button is down.
    ''' </summary>
    Private Sub btnShowHideColumns_Paint(sender As Object, e As PaintEventArgs) Handles btnShowHideColumns.Paint, btnMoveDown.Paint, btnMoveUp.Paint
        Dim sndr = DirectCast(sender, Button)
        Dim stcolor As Color = Color.FromArgb(255, 59, 128, 237)
        Dim endcolor As Color = Color.FromArgb(255, 50, 107, 199)
        If sndr.ClientRectangle.Contains(sndr.PointToClient(Control.MousePosition)) Then
            'Highlight
            Dim temp = stcolor
            stcolor = endcolor
            endcolor = temp
        End If
        If Control.MouseButtons = Windows.Forms.MouseButtons.Left Then
            ' Adds 10 to each channel, so the top color 59,128,237 becomes 69,138,247; the highest
            ' channel stays below 255.
            stcolor = Color.FromArgb(255, stcolor.R + 10, stcolor.G + 10, stcolor.B + 10)
            endcolor = Color.FromArgb(255, endcolor.R + 10, endcolor.G + 10, endcolor.B + 10)
        End If

        Using myBrush As New LinearGradientBrush(New Point(0, 0), New Point(0, sndr.Height), stcolor, endcolor)
            e.Graphics.FillRectangle(myBrush, sndr.ClientRectangle)
        End Using
        ' The border is one pixel smaller so its right and bottom edges fall inside the client
        ' area.
        Dim border = New Rectangle(sndr.ClientRectangle.Location, New Size(sndr.ClientRectangle.Width - 1, sndr.ClientRectangle.Height - 1))
        e.Graphics.DrawRectangle(Pens.Black, border)
        Dim txtSize = TextRenderer.MeasureText(sndr.Text, sndr.Font)
        ' The text is centered from its measured size, and the halves are rounded when converted
        ' to whole pixels.
        TextRenderer.DrawText(e.Graphics, sndr.Text, sndr.Font, New Point(sndr.Width / 2 - txtSize.Width / 2, sndr.Height / 2 - txtSize.Height / 2), Color.White)
    End Sub

    Public Sub DisableEditOnClick()
        allowedit = False
    End Sub

    ''' <summary>
    ''' Cancels any edit the gate has not allowed, and reports only edits that really start.
    ''' </summary>
    Private Sub dgvItems_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles dgvItems.CellBeginEdit
        If Not allowedit Then e.Cancel = True
        If Not e.Cancel Then RaiseEvent CellBeginEdit(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' A double-click on a current cell allows editing and starts it.
    ''' </summary>
    Private Sub dgvItems_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles dgvItems.MouseDoubleClick
        If dgvItems.CurrentCell Is Nothing Then Return
        allowedit = True
        dgvItems.BeginEdit(True)
    End Sub

    Private Sub dgvItems_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles dgvItems.PreviewKeyDown
        ' Printable letter, digit, punctuation and numeric keypad keys, plus F2, allow editing
        ' when the current cell is not read-only; the grid then starts the edit itself.
        Dim validkeys = {Keys.OemPipe, Keys.D1, Keys.D2, Keys.D3, Keys.D4, Keys.D5, Keys.D6, Keys.D7, Keys.D8, Keys.D9, Keys.D0, Keys.OemOpenBrackets, Keys.OemCloseBrackets, Keys.Q, Keys.W, Keys.E, Keys.R, Keys.T, Keys.Z, Keys.U, Keys.I, Keys.O, Keys.P, Keys.OemSemicolon, Keys.Oemplus, Keys.A, Keys.S, Keys.D, Keys.F, Keys.G, Keys.H, Keys.J, Keys.K, Keys.L, Keys.Oemtilde, Keys.OemQuotes, Keys.OemQuestion, Keys.OemBackslash, Keys.Y, Keys.X, Keys.C, Keys.V, Keys.B, Keys.N, Keys.M, Keys.Oemcomma, Keys.OemPeriod, Keys.OemMinus, Keys.NumPad0, Keys.NumPad1, Keys.NumPad2, Keys.NumPad3, Keys.NumPad4, Keys.NumPad5, Keys.NumPad6, Keys.NumPad7, Keys.NumPad8, Keys.NumPad9, Keys.Divide, Keys.Multiply, Keys.Subtract, Keys.Add}
        If dgvItems.CurrentCell Is Nothing OrElse dgvItems.CurrentCell.ReadOnly Then Return
        If e.KeyCode = Keys.F2 OrElse validkeys.Contains(e.KeyCode) Then allowedit = True
    End Sub

    Private Sub dgvItems_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles dgvItems.CellEndEdit
        allowedit = False
        RaiseEvent CellEndEdit(Me, New EventArgs())
    End Sub

    ''' <summary>
    ''' Returns the index in Items of the next item of the same group below Item, skipping other
    ''' groups, or -1 if there is none.
    ''' </summary>
    Private Function GetNextItemDown(Item As T) As Integer
        For i = Items.IndexOf(Item) + 1 To Items.Count - 1
            If Items(i).Group = Item.Group Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' Removing first shifts later indices down by one, so inserting at the found index puts the
    ''' item just after its neighbor: for a(g), x(h), b(g), moving a gives x, b, a. In the shown
    ''' copy it simply swaps with the next row.
    ''' </summary>
    Private Sub MoveItemDown(item As T)
        Dim index = GetNextItemDown(item)
        If index <> -1 Then
            Dim indexShown = ShownItems.IndexOf(item)
            Items.Remove(item)
            Items.Insert(index, item)
            ShownItems.Remove(item)
            ShownItems.Insert(indexShown + 1, item)
        End If
    End Sub

    ''' <summary>
    ''' Returns the index in Items of the closest same-group item above, or -1 if the item is
    ''' already the first of its group.
    ''' </summary>
    Private Function GetNextItemUp(item As T) As Integer
        For i = Items.IndexOf(item) - 1 To 0 Step -1
            If Items.Item(i).Group = item.Group Then
                Return i
            End If
        Next
        Return -1
    End Function

    ''' <summary>
    ''' The neighbor lies before the item, so its index does not change on removal: for b(g), x(h),
    ''' a(g), moving a gives a, b, x.
    ''' </summary>
    Private Sub MoveItemUp(item As T)
        Dim index = GetNextItemUp(item)
        If index <> -1 Then
            Dim indexShown = ShownItems.IndexOf(item)
            Items.Remove(item)
            Items.Insert(index, item)
            ShownItems.Remove(item)
            ShownItems.Insert(indexShown - 1, item)
        End If
    End Sub

    ''' <summary>
    ''' Goes through the selection from first to last, so a block moves together. An item whose
    ''' neighbor above is also selected stays put, which keeps a block at the top from reordering
    ''' itself. Returns whether anything moved.
    ''' </summary>
    Private Function MoveItemsUp(ItemsToMove As List(Of T)) As Boolean
        Dim changes_made As Boolean = False
        For i As Integer = 0 To ItemsToMove.Count - 1
            Dim IndexItemAbove As Integer = GetNextItemUp(ItemsToMove.Item(i))
            If IndexItemAbove <> -1 AndAlso Not (ItemsToMove.Contains(Items.Item(IndexItemAbove))) Then
                changes_made = True
                MoveItemUp(ItemsToMove.Item(i))
            End If
        Next
        Return changes_made
    End Function

    ''' <summary>
    ''' Mirrors MoveItemsUp but runs from the last selected item upward, so the lowest item clears
    ''' space first.
    ''' </summary>
    Private Function MoveItemsDown(ItemsToMove As List(Of T)) As Boolean
        Dim changes_made As Boolean = False
        For i As Integer = ItemsToMove.Count - 1 To 0 Step -1
            Dim IndexItemBelow As Integer = GetNextItemDown(ItemsToMove.Item(i))
            If IndexItemBelow <> -1 AndAlso Not (ItemsToMove.Contains(Items.Item(IndexItemBelow))) Then
                changes_made = True
                MoveItemDown(ItemsToMove.Item(i))
            End If
        Next
        Return changes_made
    End Function

    ''' <summary>
    ''' The selection, current column and active item are captured before anything changes, and
    ''' SetSelection restores them afterwards.
    ''' </summary>
    Private Sub btnMoveUp_Click(sender As Object, e As EventArgs) Handles btnMoveUp.Click
        Dim SelectedItems = Me.SelectedItemsInGroup
        Dim ActiveColumn = dgvItems.CurrentCell?.ColumnIndex
        Dim SelectedItem = ActiveItem
        ' Moving needs full-row selection; the user may switch modes or cancel.
        If DGVSelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
            If MessageBox.Show(Me, "Moving rows only works for full row selection mode (select in context menu)." & vbCrLf &
                            "Switch to this mode now?", "Switch selection mode", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            DGVSelectionMode = DataGridViewSelectionMode.FullRowSelect
            SetSelection(SelectedItems, SelectedItem, ActiveColumn)
        End If
        ' Mutes Items_ListChanged, so the moves are not undone by a rebuild of the shown copy,
        ' which the move methods keep in step themselves.
        bdsItems.RaiseListChangedEvents = False
        ' With Shift held, the step repeats until nothing moves, carrying the selection to the top
        ' of its group.
        If ModifierKeys = Keys.Shift Then
            Dim MoveItNow = True
            While MoveItNow
                MoveItNow = MoveItemsUp(SelectedItems)
            End While
        Else
            MoveItemsUp(SelectedItems)
        End If
        SetSelection(SelectedItems, SelectedItem, ActiveColumn)
        bdsItems.RaiseListChangedEvents = True
        ' One ItemMoved notification with index -1 stands for the whole move, and the grid is
        ' repainted because its binding events were muted.
        RaiseEvent ItemListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemMoved, -1))
        dgvItems.Invalidate()
    End Sub

    ''' <summary>
    ''' Mirror of the move-up handler, moving the selection down within its group; with Shift held
    ''' it goes to the bottom of the group.
    ''' </summary>
    Private Sub btnMoveDown_Click(sender As Object, e As EventArgs) Handles btnMoveDown.Click
        Dim SelectedItems = Me.SelectedItemsInGroup
        Dim ActiveColumn = dgvItems.CurrentCell?.ColumnIndex
        Dim SelectedItem = ActiveItem
        If DGVSelectionMode <> DataGridViewSelectionMode.FullRowSelect Then
            If MessageBox.Show(Me, "Moving rows only works for full row selection mode (select in context menu)." & vbCrLf &
                            "Switch to this mode now?", "Switch selection mode", MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> Windows.Forms.DialogResult.Yes Then Exit Sub
            DGVSelectionMode = DataGridViewSelectionMode.FullRowSelect
            SetSelection(SelectedItems, SelectedItem, ActiveColumn)
        End If
        bdsItems.RaiseListChangedEvents = False
        If ModifierKeys = Keys.Shift Then
            Dim MoveItNow = True
            While MoveItNow
                MoveItNow = MoveItemsDown(SelectedItems)
            End While
        Else
            MoveItemsDown(SelectedItems)
        End If
        SetSelection(SelectedItems, SelectedItem, ActiveColumn)
        bdsItems.RaiseListChangedEvents = True
        RaiseEvent ItemListChanged(Me, New ListChangedEventArgs(ListChangedType.ItemMoved, -1))
        dgvItems.Invalidate()
    End Sub

    ''' <summary>
    ''' Restores a selection after rows have moved: it finds the row of ItemToSelect and makes it
    ''' current, selects the rows of ItemsToMove and scrolls them to the middle of the view.
    ''' </summary>
    Private Sub SetSelection(ItemsToMove As List(Of T), ItemToSelect As T, ActiveCellColumnIndex As Integer?)
        If ItemsToMove Is Nothing Then ItemsToMove = New List(Of T)

        dgvItems.ClearSelection()
        Dim indexActiveRow As Integer = -1
        If ItemToSelect Is Nothing = False Then
            For Each row As DataGridViewRow In dgvItems.Rows
                If row.DataBoundItem Is ItemToSelect Then
                    ' Setting the current cell also selects its row, which is why the last step
                    ' may deselect it again.
                    If ActiveCellColumnIndex.HasValue Then dgvItems.CurrentCell = row.Cells(ActiveCellColumnIndex.Value)
                    indexActiveRow = row.Index
                    Exit For
                End If
            Next
        End If

        Dim rowindices As New List(Of Integer)
        Dim selectedCount As Integer = 0

        For Each row As DataGridViewRow In dgvItems.Rows
            ' In cell-select mode each cell is also selected; the scan stops once every item has
            ' been found.
            If ItemsToMove.Contains(row.DataBoundItem) Then
                rowindices.Add(row.Index)
                row.Selected = True
                If dgvItems.SelectionMode = DataGridViewSelectionMode.CellSelect Then
                    For Each cell As DataGridViewCell In row.Cells
                        cell.Selected = True
                    Next
                End If
                selectedCount += 1
                If selectedCount = ItemsToMove.Count Then Exit For
            End If
        Next

        Dim selectedVisibleRowCount As Integer = dgvItems.DisplayedRowCount(True)
        'Move Selected area to center.
        If rowindices.Count > 0 Then
            ' The first visible row is set so the selection's average index sits in the middle,
            ' clamped to valid rows: rows 40 to 42 with 20 displayed give 41 − 10 = 31.
            dgvItems.FirstDisplayedScrollingRowIndex = Math.Min(Math.Max(0, rowindices.Average - (selectedVisibleRowCount / 2)), dgvItems.RowCount - 1)
        End If

        ' Deselects the active row again if it was not part of the moved set.
        If Not ItemsToMove.Contains(ItemToSelect) AndAlso indexActiveRow > -1 Then dgvItems.Rows.Item(indexActiveRow).Selected = False
    End Sub


    ''' <summary>
    ''' Muted while list change events are off, so bulk updates and row moves do not raise
    ''' SelectionChanged for every step.
    ''' </summary>
    Private Sub dgvItems_SelectionChanged(sender As Object, e As EventArgs) Handles dgvItems.SelectionChanged
        If Not bdsItems.RaiseListChangedEvents Then Exit Sub
        RaiseEvent SelectionChanged(Me, e)

    End Sub


#End Region

    ''' <summary>
    ''' The query runs on a thread-pool thread over a copy of _Items taken on the calling thread.
    ''' </summary>
    Public Async Function GetGroupNamesAsync() As Task(Of List(Of String))
        ' Unlike GroupNames, the result is not sorted with CompareGroups.
        Dim snapshot = _Items.ToList
        Return Await Task.Run(Function() (From i In snapshot Select i.Group).Distinct.ToList)
    End Function

    ''' <summary>
    ''' ItemsFromGroup already builds a new list, so it runs on the calling thread, where the items
    ''' are changed, as a copy for a pool thread would.
    ''' </summary>
    Public Async Function GetItemsFromGroupAsync(Group As String) As Task(Of List(Of T))
        ' Task.FromResult returns a task that is already complete, so the await goes on without
        ' yielding.
        Return Await Task.FromResult(ItemsFromGroup(Group))
    End Function
End Class
End Namespace
