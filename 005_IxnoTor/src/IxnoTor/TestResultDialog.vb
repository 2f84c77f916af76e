' Shows the outcome of a test run. SetData must be called first: it fills a checkbox tree with
' problems and their solutions, and a text box with the raw report. The save and copy buttons then
' write out that same report text. Errors from saving or from clipboard access are shown in
' message boxes rather than raised.
Namespace IxnoTor
Public Class TestResultDialog

    Public Sub New()

        InitializeComponent()
        Icon = My.Resources.brilato_On
    End Sub

    Private data As Text.StringBuilder
    Private solutions As New List(Of TestProblem)
    ''' <summary>
    ''' Keeps a reference to the builder, so the save and copy buttons read its text as it is at
    ''' click time. Each problem becomes a root node with its solution as its only child, expanded
    ''' so both are visible. With no problems, a single checked placeholder node is shown instead.
    ''' </summary>
    Public Sub SetData(data As Text.StringBuilder, solutions As List(Of TestProblem))
        Me.data = data
        Me.solutions.Clear()
        TreeView1.Nodes.Clear()
        TreeView1.CheckBoxes = True

        If solutions IsNot Nothing AndAlso solutions.Count > 0 Then
            Me.solutions = solutions
            For Each sol In solutions
                Dim node = TreeView1.Nodes.Add(sol.Problem)
                Dim child = node.Nodes.Add(sol.Solution)
                node.Expand()
            Next
        Else
            TreeView1.Nodes.Add("No problems found!").Checked = True
        End If
        TbData.Text = data.ToString
    End Sub

    Private Sub BtnSaveFile_Click(sender As Object, e As EventArgs) Handles BtnSaveFile.Click
        Using sfd As New SaveFileDialog
            sfd.FileName = "IxnoTorTests.txt"
            sfd.Filter = "Text files|*.txt"
            If sfd.ShowDialog(Me) = DialogResult.OK Then
                Try
                    IO.File.WriteAllText(sfd.FileName, data.ToString)
                    MessageBox.Show(Me, "The file was saved successfully.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' Quoting the path keeps a file name with spaces as one argument to explorer.
                    Process.Start("explorer.exe", $"""{sfd.FileName}""")
                Catch ex As Exception
                    MessageBox.Show(Me, $"The file could not be saved successfully: {vbNewLine}{ex.Message}", "Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try
            End If
        End Using
    End Sub

    Private Sub BtnCopy_Click(sender As Object, e As EventArgs) Handles BtnCopy.Click
        Try
            Clipboard.SetText(data.ToString)
            MessageBox.Show(Me, "The data was successfully placed into the clipboard.", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            MessageBox.Show(Me, $"The data could not be placed into the clipboard: {vbNewLine}{ex.Message}", "Failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BtnClose_Click(sender As Object, e As EventArgs) Handles BtnClose.Click
        Close()
    End Sub

    Private Sub LblMail_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblMail.LinkClicked
        Process.Start("mailto:support@vendor.example")
    End Sub
End Class
End Namespace
