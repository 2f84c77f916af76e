' Shows a list of items in a grid and lets the user narrow it to one group picked from a combo
' box. Items live in a BindingList, which a BindingListView wraps and filters; a BindingSource
' binds that view to the grid. Each item's group name comes from GetGroupname. UpdateGroups
' rebuilds the combo entries from the items and caches them in CurrentGroups. Choosing an entry,
' or adding items, runs ApplyFilter, which refilters the view. Current-item and double-click
' events of the inner controls are raised again as this control's own events.
Imports Equin.ApplicationFramework
Namespace GeneralTools.BLWGroupedGridview
Public Class BLWGroupedGridview(Of T)


    Public Class ItemNotFoundException
        Inherits Exception
        Public Sub New()
            MyBase.New()
        End Sub
    End Class

    ''' <summary>
    ''' Filtered view over Items. The grid never binds Items directly, so filtering changes what is
    ''' shown without touching the stored list.
    ''' </summary>
    Private WithEvents ItemsView As BindingListView(Of T)
    Private Items As ComponentModel.BindingList(Of T)


    Private WithEvents bds As BindingSource
    Public Event CurrentItemChanged As EventHandler
    Public Event CellDoubleClicked As DataGridViewCellEventHandler
    Private _FirstDisplayGroup As String
    Private _AllItemsGroup As String

    Public Property Group As String
        Get
            If cbGroups.SelectedItem IsNot Nothing Then
                Return cbGroups.SelectedItem.ToString
            Else
                Return Nothing
            End If
        End Get
        Set(value As String)
            ' Any name not in the list, or Nothing, falls back to the first entry. An empty list
            ' is left unchanged.
            If cbGroups.Items.Count > 0 AndAlso (value Is Nothing OrElse Not cbGroups.Items.Contains(value)) Then
                cbGroups.SelectedItem = cbGroups.Items(0)
                Return
            End If
            cbGroups.SelectedItem = value
        End Set
    End Property

    Public Sub New()
        InitializeComponent()

        Items = New ComponentModel.BindingList(Of T)
        Items.RaiseListChangedEvents = True
        ItemsView = New BindingListView(Of T)(Items)

        bds = New BindingSource
        dgvItems.AutoGenerateColumns = True
        dgvItems.DataSource = bds
        bds.DataSource = ItemsView

        ' "*" is the filter value that matches every item.
        ApplyFilter("*")

        CurrentGroups = New Generic.List(Of String)

        _EmptyGroupName = "Ungrouped items"
        _GroupPropertyName = "Group"

        UpdateGroups()
    End Sub

    Private Sub ApplyFilter(Group As String)
        ' Only assigns the selection when it differs. Assigning it raises SelectedIndexChanged,
        ' whose handler calls back here with the same name, and this check stops that nested call
        ' from going further.
        If cbGroups.SelectedItem Is Nothing OrElse cbGroups.SelectedItem.ToString <> Group Then cbGroups.SelectedItem = Group
        ItemsView.ApplyFilter(Function(x) Group = "*" OrElse Group = AllItemsGroup OrElse GetGroupname(x) = Group)
    End Sub
    Public Property FirstDisplayGroup As String
        Get
            Return _FirstDisplayGroup
        End Get
        Set(value As String)
            _FirstDisplayGroup = value
            UpdateGroups()
        End Set
    End Property
    Public Property AllItemsGroup As String
        Get
            Return _AllItemsGroup
        End Get
        Set(value As String)
            _AllItemsGroup = value
            UpdateGroups()
        End Set
    End Property

    ''' <summary>
    ''' Group names last put into the combo box. AddItem and AddItems use it to skip a rebuild when
    ''' a name is already listed.
    ''' </summary>
    Dim CurrentGroups As List(Of String)

    ''' <summary>
    ''' Lists FirstDisplayGroup first and AllItemsGroup second, each only when not empty, then every
    ''' other item group once. For example, with "Main" and "All" set and item groups B, Main, B, C,
    ''' the entries are Main, All, B and C.
    ''' </summary>
    Private Sub UpdateGroups()
        Dim selected = cbGroups.SelectedIndex
        Dim groups As New Generic.List(Of String)
        If Not String.IsNullOrEmpty(FirstDisplayGroup) Then
            groups.Add(FirstDisplayGroup)
        End If
        If Not String.IsNullOrEmpty(AllItemsGroup) Then
            groups.Add(AllItemsGroup)
        End If
        groups.AddRange(From i In Items Where GetGroupname(i) <> FirstDisplayGroup AndAlso GetGroupname(i) <> AllItemsGroup Select GetGroupname(i) Distinct)
        cbGroups.Items.Clear()
        For Each g In groups
            cbGroups.Items.Add(g)
        Next
        CurrentGroups = groups

        ' The active item's group wins. Otherwise the old index is clamped into range: index 5
        ' with three groups becomes 2, and -1 becomes 0.
        If ActiveItem IsNot Nothing Then
            cbGroups.SelectedItem = GetGroupname(ActiveItem)
        ElseIf groups.Count > 0 Then
            cbGroups.SelectedIndex = Math.Max(0, Math.Min(selected, groups.Count - 1))
        End If
    End Sub

    Public Sub AddItem(Item As T)
        Items.Add(Item)
        ' Read before any rebuild or refilter, so that a view showing all items stays on all
        ' items. Otherwise the view jumps to the new item's group.
        Dim IsolatedSelection As Boolean = Not String.IsNullOrEmpty(AllItemsGroup) AndAlso cbGroups.SelectedItem IsNot Nothing AndAlso cbGroups.SelectedItem.ToString = AllItemsGroup
        If Not CurrentGroups.Contains(GetGroupname(Item)) Then
            UpdateGroups()
        End If
        If IsolatedSelection Then
            ApplyFilter(AllItemsGroup)
        Else
            ApplyFilter(GetGroupname(Item))
        End If
    End Sub
    ''' <summary>
    ''' The parameter hides the field of the same name, so Me.Items is the stored list and Items is
    ''' the incoming sequence.
    ''' </summary>
    Public Sub AddItems(Items As IEnumerable(Of T))
        ' Change events are off during the loop. A single ResetBindings afterwards refreshes the
        ' bound grid once instead of once per item.
        Me.Items.RaiseListChangedEvents = False
        Dim IsolatedSelection As Boolean = Not String.IsNullOrEmpty(AllItemsGroup) AndAlso cbGroups.SelectedItem IsNot Nothing AndAlso cbGroups.SelectedItem.ToString = AllItemsGroup
        Dim UpdateGgroups As Boolean = False
        For Each item In Items
            Me.Items.Add(item)
            If Not CurrentGroups.Contains(GetGroupname(item)) Then
                UpdateGgroups = True
            End If
        Next
        Me.Items.RaiseListChangedEvents = True
        Me.Items.ResetBindings()
        If UpdateGgroups Then
            UpdateGroups()
        End If
        ' Reads the incoming sequence again. For an empty sequence the filter is left as it is;
        ' otherwise the view moves to the last item's group.
        If Items.Count > 0 Then
            If IsolatedSelection Then
                ApplyFilter(AllItemsGroup)
            Else
                ApplyFilter(GetGroupname(Items.Last))
            End If
        End If
    End Sub

    Public Sub RemoveItem(Item As T)
        If Me.Items.Contains(Item) Then
            Me.Items.Remove(Item)
        End If
        ' Rebuilds the groups even when the item was not present.
        UpdateGroups()
    End Sub
    Public Sub RemoveItems(Items As IEnumerable(Of T))
        Me.Items.RaiseListChangedEvents = False
        For Each item In Items
            Try
                ' Stops at the first item not in the list. Items removed before that point stay
                ' removed; events are turned back on and the groups rebuilt before a fresh
                ' ItemNotFoundException replaces whatever was caught.
                If Not Me.Items.Remove(item) Then Throw New ItemNotFoundException
            Catch ex As Exception
                Me.Items.RaiseListChangedEvents = True
                Me.Items.ResetBindings()
                UpdateGroups()
                Throw New ItemNotFoundException
            End Try
        Next
        Me.Items.RaiseListChangedEvents = True
        Me.Items.ResetBindings()
        UpdateGroups()
    End Sub

    Public Sub ClearItems()
        Items.Clear()
        UpdateGroups()
    End Sub

    Public Function ContainsItem(Item As T) As Boolean
        Return Items.Contains(Item)
    End Function

    Public Property ActiveItem As T
        Get
            If bds.Current Is Nothing Then
                Return Nothing
            Else
                ' The binding source holds the view's ObjectView wrappers, so the item itself is
                ' taken from the Object property.
                Return CType(bds.Current, ObjectView(Of T)).Object
            End If
        End Get
        Set(value As T)
            ' Items not held in the list leave the position unchanged.
            If Items.Contains(value) Then
                bds.Position = bds.IndexOf(value)
            End If
        End Set
    End Property

    Private Sub cbGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGroups.SelectedIndexChanged
        ApplyFilter(cbGroups.SelectedItem.ToString)
    End Sub

    Private _GroupPropertyName As String
    Public Property GroupPropertyName As String
        Get
            ' An empty stored value reads as "Group". The setter rebuilds the groups only when the
            ' value actually changes.
            If String.IsNullOrEmpty(_GroupPropertyName) Then
                Return "Group"
            Else
                Return _GroupPropertyName
            End If
        End Get
        Set(value As String)
            If value <> _GroupPropertyName Then
                _GroupPropertyName = value
                UpdateGroups()
            End If
        End Set
    End Property
    Private _EmptyGroupName As String
    Public Property EmptyGroupName As String
        Get
            If String.IsNullOrEmpty(_EmptyGroupName) Then
                Return "Ungrouped items"
            Else
                Return _EmptyGroupName
            End If
        End Get
        Set(value As String)
            If value <> _EmptyGroupName Then
                _EmptyGroupName = value
                UpdateGroups()
            End If
        End Set
    End Property

    ''' <summary>
    ''' An IGroup implementation is used first. Next comes a String property named
    ''' GroupPropertyName, found by reflection. Otherwise the item falls into EmptyGroupName.
    ''' Derived classes may override this to group items another way.
    ''' </summary>
    Public Overridable Function GetGroupname(item As T) As String
        If item.GetType.GetInterfaces.Contains(GetType(IGroup)) Then
            Dim i = CType(CObj(item), IGroup)
            Return i.Group
        End If

        Dim PropertyInfo = item.GetType.GetProperty(GroupPropertyName)
        If PropertyInfo IsNot Nothing AndAlso PropertyInfo.PropertyType Is GetType(String) Then
            Return PropertyInfo.GetValue(item).ToString
        End If

        Return EmptyGroupName
    End Function

    Public Property NoItemText As String
        Get
            Return dgvItems.NoLinesText
        End Get
        Set(value As String)
            dgvItems.NoLinesText = value
        End Set
    End Property

    Private Sub bds_CurrentChanged(sender As Object, e As EventArgs) Handles bds.CurrentChanged
        RaiseEvent CurrentItemChanged(Me, New EventArgs)
    End Sub

    Private Sub dgvItems_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvItems.CellDoubleClick
        ' Passes on the grid's cell arguments unchanged, with this control as the sender.
        RaiseEvent CellDoubleClicked(Me, e)
    End Sub
End Class
End Namespace
