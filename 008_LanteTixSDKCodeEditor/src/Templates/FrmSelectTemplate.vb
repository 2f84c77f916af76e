' Dialog that lets the user pick a plugin template and turns the choice into ready code. Each read
' of TemplateCode builds a fresh result from the selector's current template, language, class name
' and description, so callers read it after the dialog closes. The buttons only set DialogResult
' and close: OK, Cancel, or Abort when the wizard link is clicked.
Imports LanteTix_Shared.PluginCode

Namespace Templates
Public Class FrmSelectTemplate

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Icon = Appforms.frmMain.Icon

    End Sub

    Public ReadOnly Property TemplateCode() As TemplateCode
        Get
            Return GetCode()
        End Get
    End Property

    Private Function GetCode() As TemplateCode

        Dim selectedTemplate = TemplateSelector1.SelectedTemplate
        ' With no template selected the property yields Nothing, so callers must check it.
        If selectedTemplate Is Nothing Then Return Nothing

        Dim generator As New TemplateCodeGenerator()

        Dim language = TemplateSelector1.Language
        Dim requiredClassName = TemplateSelector1.ClassName
        Dim className = generator.CleanClassName(requiredClassName)
        ' Example: a name of "!!!" cleans to empty and falls back to MyPlugin, while the uncleaned
        ' name still goes to the generator as the plugin name.
        If String.IsNullOrEmpty(className) Then className = "MyPlugin"

        Dim code = generator.GetCode(selectedTemplate, language, className, requiredClassName, TemplateSelector1.Description)
        Return New TemplateCode(className, language, code, selectedTemplate.References)

    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        Me.DialogResult = DialogResult.Cancel
        Me.Close()

    End Sub

    Private Sub LblUseCircuitElementWizard_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblUseCircuitElementWizard.LinkClicked

        Me.DialogResult = DialogResult.Abort
        Me.Close()

    End Sub
End Class
End Namespace
