''' <summary>
''' Dialog whose DefinedText passes straight through to the editor control in both directions. The
''' export button closes it with OK and the cancel button closes it with Cancel.
''' </summary>
Public Class frmEditStyledText

    Public Property DefinedText() As String
        Get
            Return StyledTextEditor1.DefinedText
        End Get
        Set(value As String)
            StyledTextEditor1.DefinedText = value
        End Set
    End Property

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

End Class
