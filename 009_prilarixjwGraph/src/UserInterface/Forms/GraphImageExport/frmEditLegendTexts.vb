Namespace UserInterface.Forms.GraphImageExport
''' <summary>
''' Edits the Title and Exclude flag of each legend text in place; entry 0 is the legend title.
''' Cancel leaves the list unchanged.
''' </summary>
Public Class frmEditLegendTexts
    Inherits Form

    Private ReadOnly grid As New DataGridView With {.Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                                                  .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill, .RowHeadersVisible = False}

    Private Sub New(texts As List(Of LegendText))
        Text = "Edit legend texts"
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(480, 320)
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Entry", .ReadOnly = True})
        grid.Columns.Add(New DataGridViewTextBoxColumn With {.HeaderText = "Text"})
        grid.Columns.Add(New DataGridViewCheckBoxColumn With {.HeaderText = "Hide", .FillWeight = 30})
        For Each t In texts
            grid.Rows.Add(t.Entry, t.Title, t.Exclude)
        Next
        Dim buttons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .FlowDirection = FlowDirection.RightToLeft, .Height = 34}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel}
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK}
        buttons.Controls.Add(btnCancel)
        buttons.Controls.Add(btnOK)
        Controls.Add(grid)
        Controls.Add(buttons)
        AcceptButton = btnOK
        CancelButton = btnCancel
    End Sub

    Public Overloads Shared Function ShowDialog(owner As IWin32Window, texts As List(Of LegendText)) As DialogResult
        Using f As New frmEditLegendTexts(texts)
            Dim result = f.ShowDialog(owner)
            If result = DialogResult.OK Then
                f.grid.EndEdit()
                For i = 0 To texts.Count - 1
                    texts(i).Title = CStr(If(f.grid.Rows(i).Cells(1).Value, ""))
                    texts(i).Exclude = CBool(If(f.grid.Rows(i).Cells(2).Value, False))
                Next
            End If
            Return result
        End Using
    End Function
End Class
End Namespace
