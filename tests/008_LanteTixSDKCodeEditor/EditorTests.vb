Imports System.IO
Imports System.Reflection
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK_Code_Editor
Imports LanteTix_SDK_Code_Editor.Templates
Imports LanteTix_Shared
Imports Xunit

' The editor as modMain starts it (main window, log pane, blank plug-in), driven through its
' ribbon buttons, dialogs and documents. Message boxes are answered by Dialogs.Run.
Public Class EditorTests

    Private Shared ReadOnly Dir As String = Path.Combine(Path.GetTempPath(), "sdkeditor-tests")

    ''' <summary>The running main window, started once as modMain does.</summary>
    Private Shared ReadOnly Property Main As frmMain
        Get
            If Appforms.frmMain Is Nothing Then
                Directory.CreateDirectory(Dir)
                clsRuntimeData.APPDATA = Dir
                Appforms.frmMain = New frmMain
                Appforms.frmCompilation = New frmCompilation
                Appforms.frmMain.Show()
                Application.DoEvents()
            End If
            Return Appforms.frmMain
        End Get
    End Property

    Private Shared ReadOnly Property Log As String
        Get
            Return Appforms.frmCompilation.Scintilla1.Text
        End Get
    End Property

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Function Open(p As PluginCode) As frmEditor
        Dim ed = frmEditor.FromPluginCode(p)
        ed.Show(Main.DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.Document)
        Application.DoEvents()
        Return ed
    End Function

    <Fact>
    Public Sub Start_ShowsLogPaneAndBlankVBPlugin()
        Dim ed = Main.DockPanel1.Documents.OfType(Of frmEditor).First
        Assert.Equal("MyPlugin.xml", ed.Filename)
        Assert.Equal(PluginCode.eLanguage.VB, ed.Language)
        Assert.Contains("Public Class MyPlugin", ed.Code)
        Assert.False(ed.IsChanged)
        Assert.Contains("System.Windows.Forms.dll", ed.References)
        Assert.Equal(WeifenLuo.WinFormsUI.Docking.DockState.DockBottom, Appforms.frmCompilation.DockState)
        ed.Code &= " "
        Assert.True(ed.IsChanged)
    End Sub

    <Fact>
    Public Sub DataFolder_DefaultsToDocumentsLanteTix30()
        Const key = "HKEY_CURRENT_USER\SOFTWARE\LanteTix"
        Dim saved = Microsoft.Win32.Registry.GetValue(key, "User_Dir_3_0", Nothing)
        Microsoft.Win32.Registry.SetValue(key, "User_Dir_3_0", "")
        Try
            clsRuntimeData.RefreshAPPDATA()
            Dim expected = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "LanteTix", "3.0")
            Assert.Equal(expected, clsRuntimeData.APPDATA)
            Assert.True(Directory.Exists(expected))
            Assert.Equal(expected, Microsoft.Win32.Registry.GetValue(key, "User_Dir_3_0", Nothing))
        Finally
            If saved IsNot Nothing Then Microsoft.Win32.Registry.SetValue(key, "User_Dir_3_0", saved)
            clsRuntimeData.APPDATA = Dir
        End Try
    End Sub

    <Theory>
    <InlineData(True)>
    <InlineData(False)>
    Public Sub NewFromTemplate_RenamesClassAndFillsNameAndDescription(vb As Boolean)
        Dim m = Main
        Using dlg As New FrmSelectTemplate
            Dim sel = Find(Of TemplateSelector)(dlg, "TemplateSelector1")
            Dim grid = Find(Of DataGridView)(sel, "dgvStubs")
            dlg.Show()
            Dim row = grid.Rows.Cast(Of DataGridViewRow).Single(Function(r) CType(r.DataBoundItem, TemplateDescription).Name = "Transfer Function")
            row.Selected = True
            Find(Of RadioButton)(sel, If(vb, "rbVB", "rbCS")).Checked = True
            Find(Of TextBox)(sel, "tbName").Text = "My ""plugin""-2"
            Find(Of TextBox)(sel, "TextBox1TbDescription").Text = "Converts \ things"
            Dim doc = GetNewDocument(dlg.TemplateCode)
            Assert.Equal("My_plugin2", doc.NameStub)
            Assert.Equal(If(vb, PluginCode.eLanguage.VB, PluginCode.eLanguage.CS), doc.Language)
            Assert.Contains(If(vb, "Public Class My_plugin2", "public class My_plugin2"), doc.Code)
            Assert.DoesNotContain("<PLUGIN", doc.Code)
            Assert.Equal(doc.References.Count, doc.References.Distinct(StringComparer.OrdinalIgnoreCase).Count)
            Assert.Equal(PluginCode.SuccessMessage, doc.ToPluginCode.GetTestResults.Trim)
            ' The name and the description come back from the compiled plug-in as typed.
            Dim dll = Path.Combine(Dir, $"tf{vb}.dll")
            Dim msg = ""
            Assert.True(PluginCode.CompileToFile(doc.ToPluginCode, dll, msg), msg)
            Dim tool = CType(Activator.CreateInstance(Assembly.LoadFile(dll).GetType("My_plugin2")), LanteTixPlugin)
            Assert.Equal("My ""plugin""-2", tool.Name)
            Assert.Equal("Converts \ things", tool.Description)
        End Using
    End Sub

    <Fact>
    Public Sub TemplateTester_ReportsAllClear()
        Dim m = Main
        Dim shown = Dialogs.Run(Sub() Call New TemplateTester(m).TestAll())
        Assert.Contains("ALL CLEAR!", shown)
    End Sub

    <Fact>
    Public Sub CircuitElementWizard_MakesCompilingVBElement_AndRefusesBadAbbreviation()
        Dim m = Main
        Using wiz As New CircuitElementWizard
            wiz.Show()
            Dim nextBtn = Find(Of Button)(wiz, "btnNext")
            Find(Of TextBox)(wiz, "tbName").Text = "Cole element"
            Find(Of TextBox)(wiz, "tbAbbreviation").Text = "ce"
            Dim shown = Dialogs.Run(Sub() nextBtn.PerformClick())
            Assert.Contains("No valid abbreviation is set.", shown)
            Assert.Equal("tpStart", Find(Of TabControl)(wiz, "NoTabControl1").SelectedTab.Name)

            Find(Of TextBox)(wiz, "tbAbbreviation").Text = "Ce"
            nextBtn.PerformClick()
            Find(Of NumericUpDown)(wiz, "numParameters").Value = 2
            nextBtn.PerformClick()
            Find(Of TextBox)(wiz, "tbCalcCode").Text = "1/(P0*(j*2*PI*f)^P1)"
            nextBtn.PerformClick()
        End Using
        Dim ed = Main.DockPanel1.Documents.OfType(Of frmEditor).Last
        Assert.Equal("Cole_element", ed.NameStub)
        Assert.Equal(PluginCode.eLanguage.VB, ed.Language)
        Assert.Contains("Inherits LanteTixPlugin_CircuitElement2", ed.Code)
        Assert.Contains("Dim P1 = parameters(index + 1)", ed.Code)
        Assert.Equal(PluginCode.SuccessMessage, ed.ToPluginCode.GetTestResults.Trim)
    End Sub

    <Fact>
    Public Sub SaveAndOpen_RoundTripThePluginXml()
        Dim ed = Open(New PluginCode With {.Code = "' x", .Language = PluginCode.eLanguage.CS, .NameStub = "A", .OutputName = "/o/A.dll"})
        ed.References.Add("System.dll")
        ed.Filename = Path.Combine(Dir, "A.xml")
        ed.IsSaved = True
        ed.IsChanged = True
        Main.Save(ed)
        Assert.False(ed.IsChanged)
        Dim back = frmEditor.FromPluginCode(PluginCode.FromFile(ed.Filename))
        Assert.Equal(ed.Code, back.Code)
        Assert.Equal(PluginCode.eLanguage.CS, back.Language)
        Assert.Equal("/o/A.dll", back.OutputName)
        Assert.Equal({"System.dll"}, back.References)
        Assert.Equal(clsTools.GetSDKVersion.ToString, PluginCode.FromFile(ed.Filename).SDKVersion)
    End Sub

    <Fact>
    Public Sub CheckCode_LogsSuccessOrTheErrors()
        Dim ed = Open(GetClearDocument.ToPluginCode)
        Assert.Same(ed, Main.DockPanel1.ActiveDocument)
        Assert.True(ed.Pane.Controls.OfType(Of WeifenLuo.WinFormsUI.Docking.DockPaneStripBase).Single.Height > 0)
        Main.rbbCheck.PerformClick()
        Assert.EndsWith(PluginCode.SuccessMessage, Log.Trim)
        ed.Code = ed.Code.Replace("Inherits LanteTixPlugin_Generic", "Inherits NoSuchBase")
        Dim before = Log.Length
        Main.rbbCheck.PerformClick()
        Assert.Contains("NoSuchBase", Log.Substring(before))
    End Sub

    <Fact>
    Public Sub Compile_WritesDllThatToolProviderLoads()
        Dim ed = Open(GetClearDocument.ToPluginCode)
        ed.OutputName = Path.Combine(Dir, "MyPlugin.dll")
        File.Delete(ed.OutputName)
        Main.rbbCompile.PerformClick()
        Assert.Contains(ed.OutputName & " created.", Log)
        Dim provider As New LanteTix_Shared.Tools.ToolProvider(Of LanteTixPlugin_Generic)
        provider.LoadFromExecutingAssembly()
        Assert.Equal("MyPlugin", provider.LoadFromFile(ed.OutputName).Single.Name)
    End Sub

    <Fact>
    Public Sub References_KeepTickedFrameworkAndBrowsedFiles()
        Dim ed = Open(New PluginCode)
        ed.References.AddRange({"System.dll", "/x/Other.dll"})
        Using refs As New frmReferences
            refs.Show()
            refs.Initialize(ed)
            Dim rows = refs.dgvReferences.Rows.Cast(Of DataGridViewRow).Select(Function(r) CType(r.DataBoundItem, frmReferences.Reference)).ToList
            Assert.True(rows.Count > 100)
            Assert.True(rows.Single(Function(r) r.Filename = "System.dll").Active)
            rows.Single(Function(r) r.Filename = "System.Xml.dll").Active = True
            refs.SetFromList(ed)
        End Using
        Assert.Equal({"System.dll", "System.Xml.dll", "/x/Other.dll"}, ed.References)
    End Sub

    <Fact>
    Public Sub PinRibbon_TogglesMinimized()
        Dim m = Main
        Assert.False(m.Ribbon1.Minimized)
        m.BtnPinRibbon.PerformClick()
        Assert.True(m.Ribbon1.Minimized)
        Assert.False(m.BtnPinRibbon.Checked)
        m.BtnPinRibbon.PerformClick()
        Assert.False(m.Ribbon1.Minimized)
        Assert.True(m.BtnPinRibbon.Checked)
    End Sub

End Class

''' <summary>Runs an action that shows a message box, closes the box and returns its text.</summary>
Friend Module Dialogs
    Public Function Run(action As Action) As String
        Dim text As String = Nothing
        Dim t As New Timer With {.Interval = 50}
        AddHandler t.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).ToList
                    If f.GetType.Name <> "MessageBoxForm" Then Continue For
                    text = String.Join(vbLf, f.GetType.GetFields(BindingFlags.Instance Or BindingFlags.NonPublic).
                        Where(Function(x) x.FieldType Is GetType(String)).Select(Function(x) CStr(x.GetValue(f))).Where(Function(s) s <> f.Text))
                    f.Close()
                Next
            End Sub
        t.Start()
        Try
            action()
        Finally
            t.Stop()
        End Try
        Return text
    End Function
End Module
