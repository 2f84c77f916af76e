' Generates code from every template in both C# and VB, compiles each result as a test plugin, and
' collects the output of every compilation that does not report success. TestAll drives two
' RunTests passes that share one StringBuilder. Afterwards it shows either the collected failures
' or an all-clear message.
Imports System.Text

Namespace Templates
Public Class TemplateTester
    Private ReadOnly parent As IWin32Window

    Public Sub New(parent As IWin32Window)
        Me.parent = parent
    End Sub

    Public Sub TestAll()
        Dim templates As New TemplateDescriptionCollection
        Dim generator As New TemplateCodeGenerator
        Dim fails As New StringBuilder

        ' The same collection and generator serve both passes, so any C# failures are listed
        ' before VB ones.
        RunTests(templates, generator, LanteTix_Shared.PluginCode.eLanguage.ilCS, fails)
        RunTests(templates, generator, LanteTix_Shared.PluginCode.eLanguage.ilVB, fails)
        If fails.Length > 0 Then
            MessageBox.Show(parent, fails.ToString)
        Else
            MessageBox.Show(parent, "ALL CLEAR!")
        End If
    End Sub

    Private Sub RunTests(templates As TemplateDescriptionCollection, generator As TemplateCodeGenerator, language As LanteTix_Shared.PluginCode.eLanguage, fails As StringBuilder)
        ' The SDK version is read once per pass and stamped on every test plugin.
        Dim sdkVer As Version = clsTools.GetSDKVersion()

        For Each t As TemplateDescription In templates
            Dim stub As String = "TestClass"

            ' The class name matches the name stub, so the output is named TestClass.dll.
            Dim code As String = generator.GetCode(t, language, "TestClass", "TestClass", "A description")

            Dim p As New LanteTix_Shared.PluginCode With {
                  .Code = code,
                  .Language = language,
                  .NameStub = stub,
                  .OutputName = stub & ".dll",
                  .SDKVersion = sdkVer.ToString
            }
            ' The template's references are carried over so its generated code can resolve the
            ' types it uses.
            p.References.AddRange(t.References)

            Dim res As String = p.GetTestResults()
            ' An empty result counts as a pass, as does any text starting with the success
            ' message. Anything else is recorded under the template name and language.
            If res.Length > 0 AndAlso Not res.StartsWith("No errors! Compilation successful.") Then
                fails.AppendLine($"{t.Name} - {language}")
                fails.AppendLine(res)
                fails.AppendLine()
            End If
        Next
    End Sub
End Class
End Namespace
