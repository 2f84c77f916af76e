Imports System.ComponentModel
Imports System.Text

Namespace GeneralTools.MarkedDGV
    ''' <summary>
    ''' DataGridView with block copy/paste of cells as tab-separated text, check-box and combo-box
    ''' edits committed at once, a text drawn when it has no rows, a marker image in the current
    ''' row's header and events for the scroll bars becoming visible or hidden.
    ''' </summary>
    Public Class MarkedDGV
        Inherits DataGridView

        Public Property AllowPaste As Boolean = True
        Public Property AutoCommitCheckboxColumns As Boolean = True
        Public Property AutoCommitComboboxColumns As Boolean = True
        ''' <summary>When set, the grid keeps the background colour given to it instead of the window colour.</summary>
        Public Property DontAutoFormat As Boolean = False
        ''' <summary>Drawn in the row header of the current row, when set.</summary>
        Public Property Marker As Image
        ''' <summary>Drawn in the middle of the grid while it has no rows.</summary>
        Public Property NoLinesText As String

        Public Shadows Property DoubleBuffered As Boolean
            Get
                Return MyBase.DoubleBuffered
            End Get
            Set(value As Boolean)
                MyBase.DoubleBuffered = value
            End Set
        End Property

        <Browsable(False)>
        Public ReadOnly Property VScrollVisible As Boolean
            Get
                Return VerticalScrollBar.Visible
            End Get
        End Property

        <Browsable(False)>
        Public ReadOnly Property HScrollVisible As Boolean
            Get
                Return HorizontalScrollBar.Visible
            End Get
        End Property

        Public Event HScrollVisibleChanged As EventHandler
        Public Event VScrollVisibleChanged As EventHandler

        Public Sub New()
            AddHandler VerticalScrollBar.VisibleChanged, Sub(s, e) RaiseEvent VScrollVisibleChanged(Me, EventArgs.Empty)
            AddHandler HorizontalScrollBar.VisibleChanged, Sub(s, e) RaiseEvent HScrollVisibleChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnCreateControl()
            MyBase.OnCreateControl()
            If Not DontAutoFormat Then BackgroundColor = SystemColors.Window
        End Sub

        Protected Overrides Sub OnCurrentCellDirtyStateChanged(e As EventArgs)
            MyBase.OnCurrentCellDirtyStateChanged(e)
            If IsCurrentCellDirty AndAlso CurrentCell IsNot Nothing Then
                If (AutoCommitCheckboxColumns AndAlso TypeOf CurrentCell Is DataGridViewCheckBoxCell) OrElse
                   (AutoCommitComboboxColumns AndAlso TypeOf CurrentCell Is DataGridViewComboBoxCell) Then
                    CommitEdit(DataGridViewDataErrorContexts.Commit)
                End If
            End If
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Rows.Count = 0 AndAlso Not String.IsNullOrEmpty(NoLinesText) Then
                Dim top As Integer = If(ColumnHeadersVisible, ColumnHeadersHeight, 0)
                Dim r As New Rectangle(0, top, ClientSize.Width, ClientSize.Height - top)
                TextRenderer.DrawText(e.Graphics, NoLinesText, Font, r, SystemColors.GrayText,
                                      TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            End If
        End Sub

        Protected Overrides Sub OnRowPostPaint(e As DataGridViewRowPostPaintEventArgs)
            MyBase.OnRowPostPaint(e)
            If Marker IsNot Nothing AndAlso RowHeadersVisible AndAlso CurrentCell IsNot Nothing AndAlso e.RowIndex = CurrentCell.RowIndex Then
                Dim s As Integer = Math.Min(e.RowBounds.Height - 2, RowHeadersWidth - 2)
                If s > 0 Then e.Graphics.DrawImage(Marker, New Rectangle(e.RowBounds.Left + (RowHeadersWidth - s) \ 2, e.RowBounds.Top + 1, s, s))
            End If
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            If Not IsCurrentCellInEditMode Then
                If keyData = (Keys.Control Or Keys.V) AndAlso AllowPaste Then
                    PerformPaste()
                    Return True
                ElseIf keyData = (Keys.Control Or Keys.C) Then
                    DoCopy()
                    Return True
                End If
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function

        ''' <summary>The selected cells as a tab-separated block (rows by line), or Nothing when none.</summary>
        Public Function GetSelectionText() As String
            Dim cells = SelectedCells.Cast(Of DataGridViewCell)().ToList()
            If cells.Count = 0 Then Return Nothing
            Dim rows = cells.Select(Function(c) c.RowIndex).Distinct().OrderBy(Function(i) i).ToList()
            Dim cols = cells.Select(Function(c) c.ColumnIndex).Distinct().OrderBy(Function(i) Columns(i).DisplayIndex).ToList()
            Dim sb As New StringBuilder()
            For Each r In rows
                Dim parts As New List(Of String)
                For Each c In cols
                    Dim cell = Me(c, r)
                    parts.Add(If(cell.Selected, Convert.ToString(cell.FormattedValue), ""))
                Next
                sb.Append(String.Join(vbTab, parts)).Append(vbCrLf)
            Next
            Return sb.ToString()
        End Function

        ''' <summary>Copies the selected cells to the clipboard as a tab-separated block.</summary>
        Public Sub DoCopy()
            Dim t As String = GetSelectionText()
            If t IsNot Nothing Then modGeneralTools.SetClipboardText(t, False)
        End Sub

        ''' <summary>Pastes the clipboard's text from the current cell on (lines go down, tabs go right).</summary>
        Public Sub PerformPaste()
            If AllowPaste AndAlso Clipboard.ContainsText() Then PasteText(Clipboard.GetText())
        End Sub

        ''' <summary>
        ''' Writes a tab-separated block into the cells from the current cell on; read-only cells
        ''' and cells beyond the grid are skipped.
        ''' </summary>
        Public Sub PasteText(text As String)
            If CurrentCell Is Nothing OrElse String.IsNullOrEmpty(text) Then Exit Sub
            Dim lines = text.Replace(vbCrLf, vbLf).TrimEnd(ControlChars.Lf).Split(ControlChars.Lf)
            Dim visibleCols = Columns.Cast(Of DataGridViewColumn)().Where(Function(c) c.Visible).OrderBy(Function(c) c.DisplayIndex).ToList()
            Dim startCol As Integer = visibleCols.IndexOf(Columns(CurrentCell.ColumnIndex))
            Dim row As Integer = CurrentCell.RowIndex
            For Each line In lines
                If row >= Rows.Count OrElse (Rows(row).IsNewRow AndAlso Not AllowUserToAddRows) Then Exit For
                Dim values = line.Split(ControlChars.Tab)
                For i As Integer = 0 To values.Length - 1
                    If startCol + i >= visibleCols.Count Then Exit For
                    Dim cell = Me(visibleCols(startCol + i).Index, row)
                    If cell.ReadOnly Then Continue For
                    Try
                        cell.Value = cell.ParseFormattedValue(values(i), cell.InheritedStyle, Nothing, Nothing)
                    Catch ex As Exception
                        cell.Value = values(i)
                    End Try
                Next
                row += 1
            Next
            Invalidate()
        End Sub
    End Class
End Namespace
