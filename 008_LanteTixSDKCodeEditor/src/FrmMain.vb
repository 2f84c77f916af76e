Imports System.Drawing.Drawing2D
Imports LanteTix_SDK_Code_Editor.Templates
Imports LanteTix_Shared

''' <summary>
''' Main window. It hosts the ribbon and the docking panel, routes ribbon clicks and shortcut keys
''' to the active editor document, and starts or closes the host programs.
''' </summary>
Public Class frmMain

    ''' <summary>
    ''' DPI and DPIScaling are set once in the constructor and stay read-only afterwards.
    ''' </summary>
    Private ReadOnly DPI As Single
    Private ReadOnly DPIScaling As Single

    ''' <summary>
    ''' LanteTix SDK Code Editor for building, compiling and debugging plugins, using LanteTix SDK DLL
    ''' </summary>
    ''' <remarks>
    ''' version 3.0
    ''' </remarks>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' set this option to false because of a bug in the ribbon where sometimes
        ' arrows get stuck in a zoomed-in version on the side
        Dim renderer As RibbonProfessionalRenderer = TryCast(Me.Ribbon1.Renderer, RibbonProfessionalRenderer)
        If renderer IsNot Nothing Then
            renderer.UseButtonArrowSpaceHandling = False
        End If

        ' calculate DPI for correct display of windows
        Using g As Graphics = Me.CreateGraphics()
            ' Only the horizontal DPI is read, and it is used for both directions.
            Me.DPI = g.DpiX
            ' Scaling relative to 96 DPI, which is 100%. For example, 144 DPI gives 1.5.
            Me.DPIScaling = DPI / 96 '96 is 100%
        End Using

        ' The factories are set in the constructor, before Load shows the first panes.
        DockPanel1.Theme.Extender.FloatWindowFactory = New LanteTix_Shared.MyFloatWindowFactory
        DockPanel1.Theme.Extender.DockPaneCaptionFactory = New LanteTix_Shared.MyDockpaneCaptionFactory

        ' scale the ribbon for the current DPI
        Ribbon1.PanelCaptionHeight = CInt(15 * DPIScaling)
        Ribbon1.OrbDropDown.Size = New Size(CInt(527 * DPIScaling), CInt(295 * DPIScaling))
        ' Height = caption height + 115 scaled up + 10 scaled down. At 120 DPI (scaling 1.25):
        ' caption CInt(18.75) = 19, plus 143.75, plus 8, gives 170.75, so CInt returns 171. At 96
        ' DPI it is 15 + 115 + 10 = 140. ToggleRibbonPinned repeats this formula, so the two must
        ' change together.
        Dim h As Integer = CInt(Ribbon1.PanelCaptionHeight + 115 * DPIScaling + 10 / DPIScaling)
        Ribbon1.Size = New Size(Ribbon1.Width, h)
        ' This must run after DPIScaling is set, because the pinned branch reads it. Forcing the
        ' pinned state sets Minimized to False, applies the scaled height and checks BtnPinRibbon.
        ToggleRibbonPinned(True, True)

        AddHandler Ribbon1.MouseDoubleClick, AddressOf HandleRibbonDoubleClick
        AddHandler Ribbon1.MouseLeave, AddressOf HandleRibbonMouseLeave
    End Sub

    ''' <summary>
    ''' Initialisation of starting window arrangement
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The minimum size is in pixels and is not scaled by DPI.
        Me.MinimumSize = New Size(636, 468)

        ' create dockform for logging
        Appforms.frmCompilation.Show(DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.DockBottom)
        GetClearDocument.Show(DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.Document)
    End Sub

    ''' <summary>
    ''' Compile the active editor document (with output filename sequence)
    ''' </summary>
    ''' <remarks>
    ''' Output filename sequence consists of:
    ''' 1) If output path is set, use filename to compile
    ''' 2) If output path is not set, use default location/filename (./My Plugins/Filename.dll)
    '''    If the file already exists, ask for overwrite permissions (in Save dialog)
    ''' </remarks>
    Private Sub rbbCompile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbbCompile.Click
        DoCompile(False, False)
    End Sub

    ''' <summary>
    ''' Compile the active editor document (with ask always for output filename sequence)
    ''' </summary>
    ''' <remarks>
    ''' Always ask output filename sequence:
    ''' If output path is not set, use default location/filename (./My Plugins/Filename.dll)
    ''' If the file already exists, ask for overwrite permissions (in Save dialog)
    ''' Ask if filename is OK
    ''' </remarks>
    Private Sub rbbCompileAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbbCompileAs.Click
        DoCompile(True, False)
    End Sub

    ''' <summary>
    ''' Check code for errors
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rbbCheck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbbCheck.Click
        DoCompile(False, True)
    End Sub

    ''' <summary>
    ''' Save the active document
    ''' </summary>
    ''' <remarks>
    ''' Save document
    ''' </remarks>
    Private Sub rbbSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbbSave.Click, rbbOrbSave.Click
        Save()
    End Sub

    ''' <summary>
    ''' Save the active document
    ''' </summary>
    ''' <remarks>
    ''' Ask for save as; always use the normal save for this document
    ''' </remarks>
    Private Sub rbbSaveAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbbSaveAs.Click, rbbOrbSaveAs.Click
        SaveAs()
    End Sub

    ''' <summary>
    ''' Open a new plugin code file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rbbOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbOpen.Click, rbbOrbOpen.Click
        Open()
    End Sub

    ''' <summary>
    ''' Opens a new empty template or opens a wizard for the LanteTix-part
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rbbNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbNew.Click, rbbOrbNew.Click
        NewFile()
    End Sub

    ''' <summary>
    ''' Opens the reference dialog for the active tab
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rbbSetReferences_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbSetReferences.Click
        SetReferences()
    End Sub

    ''' <summary>
    ''' When clicked, opens the about window
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rbbAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbAbout.Click
        Using ab As New frmAbout
            ab.ShowDialog(Me)
        End Using
    End Sub

    ''' <summary>
    ''' Show the key manual of LanteTix
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbHelpLanteTix_Click(sender As Object, e As EventArgs) Handles rbbHelpLanteTix.Click
        Try
            Dim manualFilename As String = HelpFileProvider.GetLanteTixManualName(Application.StartupPath)
            HelpFileProvider.ShowHelp(Me, manualFilename)
        Catch ex As Exception
            ' Any failure to find or open the manual is shown to the user instead of being thrown.
            MessageBox.Show(Me, String.Format("Failed to load the help file:{0}{1}", vbCrLf, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Show the key manual of the SDK
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbHelpSDK_Click(sender As Object, e As EventArgs) Handles rbbHelpSDK.Click
        Try
            Dim manualFilename As String = HelpFileProvider.GetSDKManualName(Application.StartupPath)
            HelpFileProvider.ShowHTMLHelpTopic(Me, manualFilename, String.Empty)
        Catch ex As Exception
            MessageBox.Show(Me, String.Format("Failed to load the help file:{0}{1}", vbCrLf, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' When clicked, quit immediately
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub rbbOrbClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbOrbClose.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Close both LanteTix and the Circuit Simulator
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbCloseBoth_Click(sender As Object, e As EventArgs) Handles rbbCloseBoth.Click
        CloseProgram("LanteTix3", "LanteTix")
        CloseProgram("CircuitSimulator3b", "the Circuit Simulator")
    End Sub

    ''' <summary>
    ''' Close only the LanteTix window
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbCloseLanteTix_Click(sender As Object, e As EventArgs) Handles rbbCloseLanteTix.Click
        CloseProgram("LanteTix3", "LanteTix")
    End Sub

    ''' <summary>
    ''' Close only the Circuit Simulator window
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbCloseCS3_Click(sender As Object, e As EventArgs) Handles rbbCloseCS3.Click
        CloseProgram("CircuitSimulator3b", "the Circuit Simulator")
    End Sub

    ''' <summary>
    ''' Launch LanteTix
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbLaunchLanteTix_Click(sender As Object, e As EventArgs) Handles rbbLaunchLanteTix.Click
        Dim active As frmEditor = GetActive()
        If active IsNot Nothing AndAlso active.IsChanged Then
            Dim state = MessageBox.Show(Me, "The current plugin has not been saved. Do you want to save your changes before launching LanteTix?", "Save changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Select Case state
                Case DialogResult.Cancel
                    Exit Sub
                ' Save opens the Save As dialog when the document was never saved. If the user
                ' cancels that dialog, the launch below still goes ahead.
                Case DialogResult.Yes
                    Save()
                Case DialogResult.No
                    'do nothing
            End Select
        End If
        LaunchProgram("LanteTix3", "LanteTix.exe", "LanteTix")
    End Sub

    ''' <summary>
    ''' Launch the Circuit Simulator
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbLaunchCS_Click(sender As Object, e As EventArgs) Handles rbbLaunchCS.Click
        Dim active As frmEditor = GetActive()
        If active IsNot Nothing AndAlso active.IsChanged Then
            Dim state = MessageBox.Show(Me, "The current plugin has not been saved. Do you want to save your changes before launching CS3?", "Save changes?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
            Select Case state
                Case DialogResult.Cancel
                    Exit Sub
                Case DialogResult.Yes
                    Save()
                Case DialogResult.No
                    'do nothing
            End Select
        End If
        LaunchProgram("CircuitSimulator3b", "CircuitSimulator3.exe", "the Circuit Simulator")
    End Sub

    Private Sub rbbBasicTutorial_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbBasicTutorial.Click
        HelpFileProvider.ShowHelp(Me, IO.Path.Combine(Application.StartupPath, "Tutorials", "SDK Basic", "Basic SDK Tutorial.pdf"))
    End Sub

    Private Sub rbbPluginsWithVS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbPluginsWithVS.Click
        HelpFileProvider.ShowHelp(Me, IO.Path.Combine(Application.StartupPath, "Tutorials", "Plugins with VS", "Plugins with VS.pdf"))
    End Sub

    Private Sub rbbCircuitElementWizard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbbCircuitElementWizard.Click
        Using ww As New CircuitElementWizard
            ww.ShowDialog(Me)
        End Using
    End Sub

#Region "Compilation"
    ''' <summary>
    ''' Do a compilation of the active editor
    ''' </summary>
    ''' <param name="AlwaysAskName">Always ask for a filename when compiling</param>
    ''' <param name="DoTest">Test without creating output file</param>
    ''' <remarks>Being used by multiple ribbon buttons</remarks>
    Private Sub DoCompile(ByVal AlwaysAskName As Boolean, ByVal DoTest As Boolean)
        Dim Active As frmEditor = GetActive()
        If Active IsNot Nothing Then
            Appforms.frmCompilation.AddMessage("---------------------------------------------------")
            ' The header line separates successive runs in the shared log.
            Appforms.frmCompilation.AddMessage((If(DoTest, "Test ", "")) & "Compilation started on " & Date.Now.ToShortDateString & ", " & Date.Now.ToLongTimeString)
            'create myplugins folder if it doesn't exist -having a plugin data folder will pop up the dialog box
            If IO.Directory.Exists(clsRuntimeData.PluginFolder) = False Then IO.Directory.CreateDirectory(clsRuntimeData.PluginFolder)
            ' OrElse order matters. The empty-name test runs first, so GetDirectoryName never sees
            ' an empty string. A bare file name like "x.dll" has no directory, and a directory
            ' that no longer exists also forces the dialog.
            If Active.OutputName = "" OrElse IO.Path.GetDirectoryName(Active.OutputName) = "" OrElse Not IO.Directory.Exists(IO.Path.GetDirectoryName(Active.OutputName)) Then
                AlwaysAskName = True
            End If
            ' A test compile never shows the dialog and never writes OutputName, even when the
            ' name was found unusable above.
            If DoTest = False And (AlwaysAskName Or Active.OutputName = "") Then
                Dim sd As New System.Windows.Forms.SaveFileDialog
                ' The suggested output name is the source file name with ".dll" in place of its
                ' extension.
                sd.FileName = System.IO.Path.GetFileNameWithoutExtension(Active.Filename) & ".dll"
                sd.Filter = "Class Library|*.dll"
                ' Adds the application data folder to the dialog's side bar. The dialog still
                ' opens in the plugin folder.
                sd.CustomPlaces.Add(clsRuntimeData.APPDATA)
                sd.InitialDirectory = clsRuntimeData.PluginFolder
                sd.Title = "Select output file"
                ' Appends ".dll" when the user types a name without an extension.
                sd.AddExtension = True
                ' Closing the dialog also returns Cancel, and then nothing is compiled.
                If sd.ShowDialog = Windows.Forms.DialogResult.Cancel Then
                    Appforms.frmCompilation.AddMessage("COMPILATION ABORTED: No output file selected")
                    Exit Sub
                Else
                    ' OutputName is stored on the editor, so later plain compiles reuse it without
                    ' asking while its directory still exists.
                    Active.OutputName = sd.FileName
                End If
            End If
            ' DoOutput is the inverse of DoTest, so a check never writes a library.
            FinishCompile(Active, Not DoTest)
        End If
    End Sub

    ''' <summary>
    ''' Do the actual compilation of the selected editor
    ''' </summary>
    ''' <param name="Active">Active editor window</param>
    ''' <param name="DoOutput">Also do an output file</param>
    ''' <remarks>Do only a test compile when DoOutput is false</remarks>
    Private Sub FinishCompile(ByVal Active As frmEditor, ByVal DoOutput As Boolean)
        ' Compiles a snapshot of the editor's current text, saved or not.
        Dim scode As PluginCode = Active.ToPluginCode

        If DoOutput Then
            Dim errmsg As String = ""
            Dim ret As Boolean = LanteTix_Shared.PluginCode.CompileToFile(scode, Active.OutputName, errmsg)
            ' The compiler message is logged on success and on failure alike, and it may be empty.
            Appforms.frmCompilation.AddMessage(errmsg)
            If ret Then
                Appforms.frmCompilation.AddMessage(Active.OutputName & " created.")
            Else
                Appforms.frmCompilation.AddMessage(Active.OutputName & " not created.")
            End If
        Else
            ' A test compile only logs the results and writes no file.
            Appforms.frmCompilation.AddMessage(scode.GetTestResults)
        End If
    End Sub

    ''' <summary>
    ''' Returns the active editor
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function GetActive() As frmEditor
        ' Returns Nothing when no document is active or the active one is not an editor. Every
        ' caller checks for this.
        If TypeOf DockPanel1.ActiveDocument Is frmEditor Then Return DirectCast(DockPanel1.ActiveDocument, frmEditor)
        Return Nothing
    End Function

    ''' <summary>
    ''' Closes the program with the given process name
    ''' </summary>
    ''' <param name="ProcessName">Name of application to be closed</param>
    ''' <remarks>Closes all processes with that name. If no processes are found, does nothing.</remarks>
    Private Sub CloseProgram(ByVal ProcessName As String, ByVal Displayname As String)
        Try
            ' A name with no running process gives an empty array, so the loop simply does
            ' nothing.
            Dim proc() = Diagnostics.Process.GetProcessesByName(ProcessName)
            If proc Is Nothing Then Exit Sub
            For Each p As Diagnostics.Process In proc
                ' CloseMainWindow only posts a close request and returns at once. It does not wait
                ' for the process to exit or force it to end, and the program may still ask the
                ' user something before closing.
                p.CloseMainWindow()
            Next
        Catch ex As Exception
            MessageBox.Show(Me, "Could not close " & Displayname & ": " & ex.Message, "Could not close " & Displayname, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Launches the program with the given process name
    ''' </summary>
    ''' <param name="ProcessName">Name of application to be closed</param>
    ''' <param name="Executable">Name of executable being launched in the application folder</param>
    ''' <remarks>Also closes any existing processes before launching the process.</remarks>
    Private Sub LaunchProgram(ByVal ProcessName As String, ByVal Executable As String, ByVal DisplayName As String)
        ' Every running instance is asked to close first, so this button both launches and
        ' restarts. The process name is given without ".exe".
        CloseProgram(ProcessName, DisplayName)
        Try
            ' The executable is expected in the same folder as this editor.
            Diagnostics.Process.Start(IO.Path.Combine(Application.StartupPath, Executable))
        Catch ex As Exception
            MessageBox.Show(Me, "Could not start " & DisplayName & ": " & ex.Message, "Could not start " & DisplayName, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#End Region

#Region "Editing"
    ''' <summary>
    ''' Open the refrence settings box for active class
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SetReferences()
        Dim Active As frmEditor = GetActive()
        If Active IsNot Nothing Then
            Using RefForm As New frmReferences
                RefForm.Initialize(Active)
                Dim result As DialogResult = RefForm.ShowDialog
                ' References are written back to the editor only when the dialog returns OK.
                ' Cancel leaves them untouched.
                If result = Windows.Forms.DialogResult.OK Then RefForm.SetFromList(Active)
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Opens the given helpfile in the Help Directory
    ''' </summary>
    ''' <param name="HelpFile">Filename of helpfile to open</param>
    ''' <remarks>Remember to disable help file as "read only" file if error 0x80040E69 is given.</remarks>
    Private Sub ShowHelp(ByVal HelpFile As String, ByVal DisplayName As String)
        Dim fpath As String = IO.Path.Combine(Application.StartupPath, "Help", HelpFile)
        If IO.File.Exists(fpath) Then
            Try
                System.Diagnostics.Process.Start(New System.Diagnostics.ProcessStartInfo With {.WindowStyle = ProcessWindowStyle.Maximized, .FileName = fpath, .WorkingDirectory = IO.Path.Combine(Application.StartupPath, "Help")})
            Catch ex As Exception
                MessageBox.Show(Me, "Could not open the " & DisplayName & ": " & ex.Message, "Could not open help file", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            'show error message that the file could not be opened
            MessageBox.Show(Me, "Could not open the " & DisplayName & ": File not found.", "Could not open help file", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#End Region

#Region "Files"

    ''' <summary>
    ''' Opens a new empty template or opens a wizard for the LanteTix-part
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub NewFile()
        Using NewFileBox As New FrmSelectTemplate
            Dim create = NewFileBox.ShowDialog(Me)

            Select Case create
                Case DialogResult.OK
                    Dim templCode = NewFileBox.TemplateCode
                    ' No document is created when the template dialog gives no code.
                    If templCode Is Nothing Then
                        MessageBox.Show(Me, "Failed to create template code!", "Template code generation failed", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End If
                    Dim newDocument = GetNewDocument(templCode)
                    ' Marked changed so a new template counts as unsaved work.
                    newDocument.IsChanged = True
                    newDocument.Show(Me.DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.Document)
                ' The template dialog returns Abort to ask for the circuit element wizard instead
                ' of a template.
                Case DialogResult.Abort
                    Using ww As New CircuitElementWizard
                        ww.ShowDialog(Me)
                    End Using
                Case Else
                    'do nothing at all
                    Exit Sub
            End Select
        End Using
    End Sub

    ''' <summary>
    ''' Save the active document
    ''' </summary>
    ''' <remarks>
    ''' Save: when no file changes are saved yet (first save) and output filename is set, use output filename
    ''' If output path is not set or output file is already saved, ask for filename
    ''' </remarks>
    Public Sub Save()
        Dim active As frmEditor = GetActive()
        If active IsNot Nothing Then
            Save(active)
        End If
    End Sub

    ''' <summary>
    ''' Save the given document
    ''' </summary>
    ''' <param name="File">File in editor</param>
    ''' <remarks>
    ''' Save: when no file changes are saved yet (first save) and output filename is set, use output filename
    ''' If output path is not set or output file is already saved, ask for filename
    ''' </remarks>
    Public Sub Save(ByVal File As frmEditor)
        Try
            ' A document never saved has no file name to write to, so it goes through the Save As
            ' dialog. SaveAs catches its own errors.
            If File.IsSaved = False Then
                SaveAs(File)
            Else
                ' The saved flags change only after the write returns. If it throws, IsChanged
                ' stays True and the error is shown below.
                File.ToPluginCode.SaveToFile(File.Filename)
                File.IsSaved = True
                File.IsChanged = False
            End If
        Catch ex As Exception
            MessageBox.Show(Me, "An error occured while saving the file." & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Save the active document
    ''' </summary>
    ''' <remarks>
    ''' Ask for save as; always use the normal save for this document
    ''' Ask for filename
    ''' </remarks>
    Public Sub SaveAs()
        Dim active As frmEditor = GetActive()
        If active IsNot Nothing Then
            SaveAs(active)
        End If
    End Sub

    ''' <summary>
    ''' Save the given document
    ''' </summary>
    ''' <param name="File">File in editor</param>
    ''' <remarks>
    ''' Ask for save as; always use the normal save for this document
    ''' Ask for filename
    ''' </remarks>
    Public Sub SaveAs(ByVal File As frmEditor)
        Try
            Dim sd As New System.Windows.Forms.SaveFileDialog
            If IO.Directory.Exists(clsRuntimeData.PluginFolder) = False Then IO.Directory.CreateDirectory(clsRuntimeData.PluginFolder)
            ' The dialog starts from the current file name, and the folder is created above so
            ' InitialDirectory exists.
            sd.FileName = File.Filename
            sd.InitialDirectory = clsRuntimeData.PluginFolder
            sd.Filter = "XML Files|*.xml"
            sd.AddExtension = True
            If sd.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub
            ' OutputName is cleared before the write, so it stays cleared even if SaveToFile
            ' throws. The next Compile then sees an empty name and asks for an output file.
            File.OutputName = ""
            File.ToPluginCode.SaveToFile(sd.FileName)
            File.Filename = sd.FileName
            File.IsSaved = True
            File.IsChanged = False
        Catch ex As Exception
            MessageBox.Show(Me, "An error occured while saving the file." & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Open an existing file
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Open()
        Try
            Dim od As New OpenFileDialog
            If IO.Directory.Exists(clsRuntimeData.PluginFolder) = False Then IO.Directory.CreateDirectory(clsRuntimeData.PluginFolder)
            od.InitialDirectory = clsRuntimeData.PluginFolder
            od.Filter = "XML Files|*.xml"
            od.AddExtension = True
            od.Multiselect = False
            If od.ShowDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            'check plugin version
            Dim plg As PluginCode = PluginCode.FromFile(od.FileName)
            Dim currentVersion = clsTools.GetSDKVersion
            Dim pluginSavedVersion As Version = Nothing
            ' The warning appears only when the SDK version is known, the saved string parses, and
            ' the two differ. A missing or unparseable saved version shows no warning. Version
            ' equality compares every part, so "1.2" and "1.2.0" count as different because Build
            ' is -1 versus 0.
            If Not currentVersion Is Nothing AndAlso Version.TryParse(plg.SDKVersion, pluginSavedVersion) AndAlso Not currentVersion = pluginSavedVersion Then
                Dim warning As New System.Text.StringBuilder
                warning.AppendLine("The given plugin was saved with a different LanteTix SDK Version.")
                warning.AppendLine(String.Format("Plugin version : {0}", pluginSavedVersion))
                warning.AppendLine(String.Format("Current version: {0}", currentVersion))
                warning.AppendLine("Please check the plugin compatibility.")
                MessageBox.Show(Me, warning.ToString, "Plugin version different", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Dim FEdit As frmEditor = frmEditor.FromPluginCode(plg)
            ' The flags are set after the editor is built, so the freshly loaded file starts as
            ' saved and unchanged, under the name chosen in the dialog.
            FEdit.IsSaved = True
            FEdit.Filename = od.FileName
            FEdit.IsChanged = False
            FEdit.Show(Me.DockPanel1, WeifenLuo.WinFormsUI.Docking.DockState.Document)
        Catch ex As Exception
            MessageBox.Show(Me, "An error occured while loading the file." & vbCrLf & vbCrLf & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Handle certain key events (main program)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks>F5 (compile), F7 check (code), ctrl+N (new), ctrl+O (open), ctrl+S (save), ctrl+alt+S (save as)
    ''' cannot be handled by ribbon itself, because active document is not always the top control and scintilla can have
    ''' other handlers</remarks>
    Private Sub frmMain_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' KeyPreview is True, so the form sees these keys before the focused editor. Ctrl+S is a
        ' plain save only without Alt, and Ctrl+Alt+S is Save As. Ctrl+N and Ctrl+O ignore Alt and
        ' Shift.
        If e.Control Then '* cases when CTRL-key is pressed
            If e.KeyCode = Keys.N Then
                NewFile()
            ElseIf e.KeyCode = Keys.S AndAlso e.Alt = False Then
                Save()
            ElseIf e.KeyCode = Keys.S AndAlso e.Alt Then
                SaveAs()
            ElseIf e.KeyCode = Keys.O Then
                Open()
            End If
        End If
        ' F5 and F7 are checked whatever modifiers are held, so Ctrl+F5 also compiles. e.Handled
        ' is never set, so the key still reaches the focused control.
        If e.KeyCode = Keys.F5 Then
            ' The handler does not use its sender, so passing rbbCheck has no effect on the
            ' compile.
            rbbCompile_Click(rbbCheck, New EventArgs)
        ElseIf e.KeyCode = Keys.F7 Then
            rbbCheck_Click(rbbCheck, New EventArgs)
        End If

    End Sub

    ''' <summary>
    ''' Show the key manual of the SDK breaking changes in a browser
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub rbbBreakingChanges_Click(sender As Object, e As EventArgs) Handles rbbBreakingChanges.Click
        Try
            Dim manualFilename As String = HelpFileProvider.GetSDKManualName(Application.StartupPath)
            HelpFileProvider.ShowHTMLHelpTopic(Me, manualFilename, "html/BreakingChanges.htm")
        Catch ex As Exception
            MessageBox.Show(Me, String.Format("Failed to load the help file:{0}{1}", vbCrLf, ex.Message), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "Ribbon"

    ''' <summary>
    ''' Ribbon can only be 'forced' pinned/unpinned by the option menu,
    ''' or unpinned by clicking somewhere in the ribbon.
    ''' Double-clicks are all handled by the same method.
    ''' Any click on the minimized ribbon makes it shortly ;pinned' and expand. If clicked on another
    ''' button this expanded mode stays. If no click is given on a button, it
    ''' goes to minimized mode again.
    ''' For escape method, see http://ribbon.codeplex.com/workitem/15613
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub HandleRibbonDoubleClick(sender As Object, e As MouseEventArgs)
        For Each rt As RibbonTab In Ribbon1.Tabs
            ' Only a double-click inside a tab header toggles pinning. A double-click elsewhere on
            ' the ribbon does nothing.
            If rt.Bounds.Contains(e.Location) Then
                'not pinned anymore if ribbon mouseclick (on a tab) is detected
                ToggleRibbonPinned()
            End If
        Next
    End Sub

    Private Sub HandleRibbonMouseLeave(sender As Object, e As EventArgs)
        ' The temporarily expanded ribbon collapses only while no popup is open, so a dropdown
        ' under use keeps it expanded.
        If Ribbon1.Minimized AndAlso Ribbon1.PopupCount = 0 Then
            Ribbon1.Expanded = False
        End If
    End Sub

    ''' <summary>
    ''' Toggle the pinned state of the ribbon menu: 
    ''' </summary>
    ''' <param name="force"></param>
    ''' <param name="toValue"></param>
    ''' <remarks></remarks>
    Private Sub ToggleRibbonPinned(Optional ByVal force As Boolean = False, Optional ByVal toValue As Boolean = True)
        Dim pinned As Boolean
        If force Then
            pinned = toValue
        Else
            ' When not forced, the new pinned value equals the current Minimized value, so each
            ' call flips the state. A minimized ribbon becomes pinned and expanded, and a pinned
            ' one becomes minimized.
            pinned = Ribbon1.Minimized 'mirror the minimized state 
        End If

        Ribbon1.Minimized = Not pinned

        If pinned Then 'if pinned: adjust size of the ribbon menu (due to a .net bug)
            Dim h As Integer = CInt(Ribbon1.PanelCaptionHeight + 115 * DPIScaling + 10 / DPIScaling)
            Ribbon1.Size = New Size(Ribbon1.Width, h)
        End If

        BtnPinRibbon.Checked = pinned
    End Sub

    ''' <summary>
    ''' Handles the click event for the pin ribbon button
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub BtnPinRibbon_Click(sender As Object, e As EventArgs) Handles BtnPinRibbon.Click
        ToggleRibbonPinned()
    End Sub
#End Region

#Region "Develop"

    ''' <summary>
    ''' Create all stubs and test them
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub DebugCreateAllStubs()
        Appforms.frmCompilation.AddMessage("Testing C# templates...")
        TestTemplates(PluginCode.eLanguage.C)
        Appforms.frmCompilation.AddMessage("Testing VB templates...")
        TestTemplates(PluginCode.eLanguage.VB)
        Appforms.frmCompilation.AddMessage("Done.")
    End Sub

    ''' <summary>
    ''' Test all the templates
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub TestTemplates(ByVal language As PluginCode.eLanguage)
        Dim listing As New TemplateDescriptionCollection

        For Each tdesc As TemplateDescription In listing
            Dim engine As New TemplateCodeGenerator
            Dim clsname As String = tdesc.Name
            Dim cleanName As String = engine.CleanClassName(clsname)
            ' A template name that cleans to nothing falls back to "MyPlugin", so GetCode always
            ' gets a class name.
            If String.IsNullOrEmpty(cleanName) Then cleanName = "MyPlugin"

            Dim code As String = engine.GetCode(tdesc, language, cleanName, clsname, String.Empty)
            ' Each generated editor is disposed after its test and is never shown.
            Using actual As frmEditor = GetNewDocument(New TemplateCode(cleanName, language, code, tdesc.References))
                ' Only this exact text, after trimming, counts as success. Any other output is
                ' reported as a failing template.
                If Not actual.ToPluginCode.GetTestResults.Trim = "No errors! Compilation successful." Then
                    Appforms.frmCompilation.AddMessage(String.Format("Error compiling: {0} as {1}", tdesc.Name, language))
                End If
            End Using
        Next
    End Sub

#End Region
End Class
