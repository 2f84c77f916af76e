' Builds new editor documents, either a blank VB plugin from an embedded resource or one from a
' TemplateCode. Both kinds get the same default framework references. GetNewDocument then merges
' in the template's own references and skips names that are already present, ignoring case.
Imports LanteTix_SDK_Code_Editor.Templates
Imports System.Xml
Imports System.IO

Friend Module modStubCreation

    Public Function GetClearDocument() As frmEditor
        Dim File As New frmEditor() With {.Language = LanteTix_Shared.PluginCode.eLanguage.VB, .Code = My.Resources.Resources.VBClear, .Filename = "MyPlugin.xml", .IsSaved = False}
        ' The template's {!ClassName!} placeholder becomes "MyPlugin", with spaces turned into
        ' underscores.
        File.Code = Replace(File.Code, "{!ClassName!}", Replace("MyPlugin", " ", "_"))
        AddDefaultReferences(File)
        ' IsChanged is reset after setup so the fresh document does not count as edited.
        File.IsChanged = False
        Return File
    End Function

    Public Function GetNewDocument(code As LanteTix_SDK_Code_Editor.Templates.TemplateCode) As frmEditor
        Dim File As New frmEditor
        File.Language = code.Language
        File.Code = code.Code
        File.NameStub = code.ClassName
        File.Filename = code.ClassName & ".xml"
        AddDefaultReferences(File)
        ' The set holds lowercased default names, so a template entry "system.dll" is skipped.
        ' Names added in the loop are not put into the set, so a name repeated within
        ' code.References is added twice.
        Dim existing As HashSet(Of String) = File.References.Select(Function(x) x.ToLower).ToHashSet
        For Each ch In code.References
            If Not existing.Contains(ch.ToLower) Then File.References.Add(ch)
        Next
        Return File
    End Function

    Private Sub AddDefaultReferences(frm As frmEditor)
        'CODE REFERENCES FROM FRAMEWORK 4.7.2 (vb and c#)
        frm.References.Add("mscorlib.dll")
        frm.References.Add("netstandard.dll")
        frm.References.Add("System.dll")
        frm.References.Add("System.Core.dll")
        frm.References.Add("System.Drawing.dll")
        frm.References.Add("System.ServiceModel.dll")
        frm.References.Add("System.Windows.Forms.dll")
        frm.References.Add("System.Xml.dll")
        frm.References.Add("System.Xml.Linq.dll")
    End Sub

End Module
