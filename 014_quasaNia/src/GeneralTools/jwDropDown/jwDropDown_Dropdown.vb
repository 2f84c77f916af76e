' Popup window that lists a data source in a grid with one text column per (header, property) pair
' and raises ItemSelected when a data row is clicked. The constructor sizes the window from its
' rows and columns. Deactivation only hides the window, so the owning control can show it again.
Namespace GeneralTools.jwDropDown
Public Class jwDropDown_Dropdown
    Event ItemSelected As EventHandler

    Public ReadOnly Property SelectedItem()
        Get
            Return dgvItems.SelectedRows(0).DataBoundItem
        End Get
    End Property

    Public Sub New(DataSource As Object, Columns As List(Of Tuple(Of String, String)))

        ' Der Designer benötigt diesen Aufruf.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        dgvItems.AutoGenerateColumns = False
        For Each Col In Columns
            Dim dgvCol As New DataGridViewTextBoxColumn()
            dgvCol.Name = Col.Item1
            dgvCol.HeaderText = Col.Item1
            dgvCol.DataPropertyName = Col.Item2
            dgvItems.Columns.Add(dgvCol)
        Next

        dgvItems.DataSource = DataSource

        ' Height is 2 plus the header, plus each row less 2, plus a scrollbar, capped at 330: a 23
        ' px header and five 22 px rows give 125 plus the scrollbar.
        Dim Height As Integer = 2
        Height = Height + dgvItems.ColumnHeadersHeight
        For Each row As DataGridViewRow In dgvItems.Rows
            Height += row.Height - 2
        Next
        Me.Height = Math.Min(Height + SystemInformation.HorizontalScrollBarHeight, 330)
        If dgvItems.Rows.Count > 0 Then dgvItems.UpdateRowHeightInfo(0, True)

        Dim Width As Integer = 2
        For Each Col As DataGridViewColumn In dgvItems.Columns
            ' Width sums each column's preferred width and divider, then adds 3 and room for a
            ' vertical scrollbar.
            Width += Col.GetPreferredWidth(Col.InheritedAutoSizeMode, False) + Col.DividerWidth
        Next
        Me.Width = Width + 3 + SystemInformation.VerticalScrollBarWidth

    End Sub

    Private Sub dgvItems_CellMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvItems.CellMouseClick
        ' Header clicks have RowIndex -1 and are ignored.
        If e.RowIndex >= 0 Then RaiseEvent ItemSelected(sender, e)
    End Sub

    Private Sub jwDropDown_Dropdown_LostFocus(sender As Object, e As EventArgs) Handles Me.Deactivate
        Me.Hide()
    End Sub
End Class
End Namespace
