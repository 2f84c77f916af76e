<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMain
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMain))
        Dim DockPanelSkin1 As WeifenLuo.WinFormsUI.Docking.DockPanelSkin = New WeifenLuo.WinFormsUI.Docking.DockPanelSkin()
        Dim AutoHideStripSkin1 As WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin = New WeifenLuo.WinFormsUI.Docking.AutoHideStripSkin()
        Dim DockPanelGradient1 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
        Dim TabGradient1 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPaneStripSkin1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin = New WeifenLuo.WinFormsUI.Docking.DockPaneStripSkin()
        Dim DockPaneStripGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripGradient()
        Dim TabGradient2 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPanelGradient2 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
        Dim TabGradient3 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPaneStripToolWindowGradient1 As WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient = New WeifenLuo.WinFormsUI.Docking.DockPaneStripToolWindowGradient()
        Dim TabGradient4 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim TabGradient5 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim DockPanelGradient3 As WeifenLuo.WinFormsUI.Docking.DockPanelGradient = New WeifenLuo.WinFormsUI.Docking.DockPanelGradient()
        Dim TabGradient6 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Dim TabGradient7 As WeifenLuo.WinFormsUI.Docking.TabGradient = New WeifenLuo.WinFormsUI.Docking.TabGradient()
        Me.Ribbon1 = New System.Windows.Forms.Ribbon()
        Me.rbbOrbNew = New System.Windows.Forms.RibbonOrbMenuItem()
        Me.rbbOrbOpen = New System.Windows.Forms.RibbonOrbMenuItem()
        Me.rbbOrbSave = New System.Windows.Forms.RibbonOrbMenuItem()
        Me.rbbOrbSaveAs = New System.Windows.Forms.RibbonOrbMenuItem()
        Me.RibbonSeparator2 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbOrbClose = New System.Windows.Forms.RibbonOrbMenuItem()
        Me.RibbonTab1 = New System.Windows.Forms.RibbonTab()
        Me.rbpProject = New System.Windows.Forms.RibbonPanel()
        Me.rbbNew = New System.Windows.Forms.RibbonButton()
        Me.rbbOpen = New System.Windows.Forms.RibbonButton()
        Me.rbbSave = New System.Windows.Forms.RibbonButton()
        Me.RibbonButton6 = New System.Windows.Forms.RibbonButton()
        Me.rbbSaveAs = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator4 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbAbout = New System.Windows.Forms.RibbonButton()
        Me.rbbHelp = New System.Windows.Forms.RibbonButton()
        Me.rbbHelpLanteTix = New System.Windows.Forms.RibbonButton()
        Me.rbbHelpSDK = New System.Windows.Forms.RibbonButton()
        Me.rbbBreakingChanges = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator7 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbBasicTutorial = New System.Windows.Forms.RibbonButton()
        Me.rbbPluginsWithVS = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator3 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbLaunchProgram = New System.Windows.Forms.RibbonButton()
        Me.rbbCloseBoth = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator6 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbCloseLanteTix = New System.Windows.Forms.RibbonButton()
        Me.rbbLaunchLanteTix = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator5 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbCloseCS3 = New System.Windows.Forms.RibbonButton()
        Me.rbbLaunchCS = New System.Windows.Forms.RibbonButton()
        Me.rbpCodeGeneration = New System.Windows.Forms.RibbonPanel()
        Me.rbbCodingWizards = New System.Windows.Forms.RibbonButton()
        Me.rbbCircuitElementWizard = New System.Windows.Forms.RibbonButton()
        Me.rbpCompile = New System.Windows.Forms.RibbonPanel()
        Me.rbbCheck = New System.Windows.Forms.RibbonButton()
        Me.rbbCompile = New System.Windows.Forms.RibbonButton()
        Me.rbbCompileAs = New System.Windows.Forms.RibbonButton()
        Me.RibbonSeparator1 = New System.Windows.Forms.RibbonSeparator()
        Me.rbbSetReferences = New System.Windows.Forms.RibbonButton()
        Me.RibbonTab2 = New System.Windows.Forms.RibbonTab()
        Me.RibbonPanel1 = New System.Windows.Forms.RibbonPanel()
        Me.BtnPinRibbon = New System.Windows.Forms.CommandBoundRibbonButton()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel1 = New System.Windows.Forms.ToolStripStatusLabel()
        Me.DockPanel1 = New WeifenLuo.WinFormsUI.Docking.DockPanel()
        Me.StatusStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Ribbon1
        '
        Me.Ribbon1.CaptionBarVisible = False
        Me.Ribbon1.Font = New System.Drawing.Font("Segoe UI", 8.0!)
        Me.Ribbon1.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.Minimized = False
        Me.Ribbon1.Name = "Ribbon1"
        '
        'Ribbon1.OrbDropDown
        '
        Me.Ribbon1.OrbDropDown.BorderRoundness = 8
        Me.Ribbon1.OrbDropDown.Location = New System.Drawing.Point(0, 0)
        Me.Ribbon1.OrbDropDown.MenuItems.Add(Me.rbbOrbNew)
        Me.Ribbon1.OrbDropDown.MenuItems.Add(Me.rbbOrbOpen)
        Me.Ribbon1.OrbDropDown.MenuItems.Add(Me.rbbOrbSave)
        Me.Ribbon1.OrbDropDown.MenuItems.Add(Me.rbbOrbSaveAs)
        Me.Ribbon1.OrbDropDown.MenuItems.Add(Me.RibbonSeparator2)
        Me.Ribbon1.OrbDropDown.MenuItems.Add(Me.rbbOrbClose)
        Me.Ribbon1.OrbDropDown.Name = ""
        Me.Ribbon1.OrbDropDown.Size = New System.Drawing.Size(527, 295)
        Me.Ribbon1.OrbDropDown.TabIndex = 0
        Me.Ribbon1.OrbDropDown.Text = "File"
        Me.Ribbon1.OrbImage = Nothing
        Me.Ribbon1.OrbStyle = System.Windows.Forms.RibbonOrbStyle.Office_2010
        Me.Ribbon1.OrbText = "File"
        Me.Ribbon1.PanelCaptionHeight = 20
        Me.Ribbon1.QuickAcessToolbar.DropDownButtonVisible = False
        Me.Ribbon1.QuickAcessToolbar.Enabled = False
        Me.Ribbon1.QuickAcessToolbar.Visible = False
        Me.Ribbon1.RibbonTabFont = New System.Drawing.Font("Trebuchet MS", 8.0!)
        Me.Ribbon1.Size = New System.Drawing.Size(978, 125)
        Me.Ribbon1.TabIndex = 1
        Me.Ribbon1.Tabs.Add(Me.RibbonTab1)
        Me.Ribbon1.Tabs.Add(Me.RibbonTab2)
        Me.Ribbon1.TabsMargin = New System.Windows.Forms.Padding(12, 2, 20, 0)
        Me.Ribbon1.Text = "Ribbon1"
        Me.Ribbon1.ThemeColor = System.Windows.Forms.RibbonTheme.Light
        '
        'rbbOrbNew
        '
        Me.rbbOrbNew.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbOrbNew.Image = My.Resources.Resources.NewFile
        Me.rbbOrbNew.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbNew.SmallImage = My.Resources.Resources.NewFile
        Me.rbbOrbNew.SmallImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbNew.Text = "New"
        '
        'rbbOrbOpen
        '
        Me.rbbOrbOpen.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbOrbOpen.Image = My.Resources.Resources.Open
        Me.rbbOrbOpen.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbOpen.SmallImage = My.Resources.Resources.Open
        Me.rbbOrbOpen.SmallImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbOpen.Text = "Open"
        '
        'rbbOrbSave
        '
        Me.rbbOrbSave.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbOrbSave.Image = My.Resources.Resources.Save
        Me.rbbOrbSave.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbSave.SmallImage = My.Resources.Resources.Save
        Me.rbbOrbSave.SmallImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbSave.Text = "Save"
        '
        'rbbOrbSaveAs
        '
        Me.rbbOrbSaveAs.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbOrbSaveAs.Image = My.Resources.Resources.SaveAs
        Me.rbbOrbSaveAs.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbSaveAs.SmallImage = My.Resources.Resources.SaveAs
        Me.rbbOrbSaveAs.SmallImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbSaveAs.Text = "Save as"
        '
        'rbbOrbClose
        '
        Me.rbbOrbClose.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbOrbClose.Image = My.Resources.Resources.Close
        Me.rbbOrbClose.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbClose.SmallImage = My.Resources.Resources.Close
        Me.rbbOrbClose.SmallImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOrbClose.Text = "Exit"
        '
        'RibbonTab1
        '
        Me.RibbonTab1.Panels.Add(Me.rbpProject)
        Me.RibbonTab1.Panels.Add(Me.rbpCodeGeneration)
        Me.RibbonTab1.Panels.Add(Me.rbpCompile)
        Me.RibbonTab1.Text = "Main"
        '
        'rbpProject
        '
        Me.rbpProject.ButtonMoreVisible = False
        Me.rbpProject.Items.Add(Me.rbbNew)
        Me.rbpProject.Items.Add(Me.rbbOpen)
        Me.rbpProject.Items.Add(Me.rbbSave)
        Me.rbpProject.Items.Add(Me.rbbSaveAs)
        Me.rbpProject.Items.Add(Me.RibbonSeparator4)
        Me.rbpProject.Items.Add(Me.rbbAbout)
        Me.rbpProject.Items.Add(Me.rbbHelp)
        Me.rbpProject.Items.Add(Me.RibbonSeparator3)
        Me.rbpProject.Items.Add(Me.rbbLaunchProgram)
        Me.rbpProject.Text = "Program"
        '
        'rbbNew
        '
        Me.rbbNew.Image = My.Resources.Resources.NewFile
        Me.rbbNew.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbNew.SmallImage = CType(resources.GetObject("rbbNew.SmallImage"), System.Drawing.Image)
        Me.rbbNew.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbNew.Text = "New"
        '
        'rbbOpen
        '
        Me.rbbOpen.Image = My.Resources.Resources.Open
        Me.rbbOpen.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbOpen.SmallImage = CType(resources.GetObject("rbbOpen.SmallImage"), System.Drawing.Image)
        Me.rbbOpen.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbOpen.Text = "Open"
        '
        'rbbSave
        '
        Me.rbbSave.DropDownItems.Add(Me.RibbonButton6)
        Me.rbbSave.Image = My.Resources.Resources.Save
        Me.rbbSave.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbSave.SmallImage = CType(resources.GetObject("rbbSave.SmallImage"), System.Drawing.Image)
        Me.rbbSave.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbSave.Text = "Save"
        '
        'RibbonButton6
        '
        Me.RibbonButton6.Image = CType(resources.GetObject("RibbonButton6.Image"), System.Drawing.Image)
        Me.RibbonButton6.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.RibbonButton6.SmallImage = CType(resources.GetObject("RibbonButton6.SmallImage"), System.Drawing.Image)
        Me.RibbonButton6.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.RibbonButton6.Text = "RibbonButton6"
        '
        'rbbSaveAs
        '
        Me.rbbSaveAs.Image = My.Resources.Resources.SaveAs
        Me.rbbSaveAs.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbSaveAs.SmallImage = CType(resources.GetObject("rbbSaveAs.SmallImage"), System.Drawing.Image)
        Me.rbbSaveAs.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbSaveAs.Text = "Save as"
        '
        'rbbAbout
        '
        Me.rbbAbout.Image = My.Resources.Resources.About
        Me.rbbAbout.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbAbout.SmallImage = CType(resources.GetObject("rbbAbout.SmallImage"), System.Drawing.Image)
        Me.rbbAbout.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbAbout.Text = "About"
        '
        'rbbHelp
        '
        Me.rbbHelp.DropDownItems.Add(Me.rbbHelpLanteTix)
        Me.rbbHelp.DropDownItems.Add(Me.rbbHelpSDK)
        Me.rbbHelp.DropDownItems.Add(Me.rbbBreakingChanges)
        Me.rbbHelp.DropDownItems.Add(Me.RibbonSeparator7)
        Me.rbbHelp.DropDownItems.Add(Me.rbbBasicTutorial)
        Me.rbbHelp.DropDownItems.Add(Me.rbbPluginsWithVS)
        Me.rbbHelp.Image = My.Resources.Resources.Help
        Me.rbbHelp.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbHelp.SmallImage = My.Resources.Resources.Help
        Me.rbbHelp.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbHelp.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.rbbHelp.Text = "Help"
        '
        'rbbHelpLanteTix
        '
        Me.rbbHelpLanteTix.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbHelpLanteTix.Image = CType(resources.GetObject("rbbHelpLanteTix.Image"), System.Drawing.Image)
        Me.rbbHelpLanteTix.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbHelpLanteTix.SmallImage = CType(resources.GetObject("rbbHelpLanteTix.SmallImage"), System.Drawing.Image)
        Me.rbbHelpLanteTix.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbHelpLanteTix.Text = "LanteTix"
        '
        'rbbHelpSDK
        '
        Me.rbbHelpSDK.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbHelpSDK.Image = CType(resources.GetObject("rbbHelpSDK.Image"), System.Drawing.Image)
        Me.rbbHelpSDK.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbHelpSDK.SmallImage = CType(resources.GetObject("rbbHelpSDK.SmallImage"), System.Drawing.Image)
        Me.rbbHelpSDK.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbHelpSDK.Text = "LanteTix SDK"
        '
        'rbbBreakingChanges
        '
        Me.rbbBreakingChanges.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbBreakingChanges.Image = CType(resources.GetObject("rbbBreakingChanges.Image"), System.Drawing.Image)
        Me.rbbBreakingChanges.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbBreakingChanges.SmallImage = CType(resources.GetObject("rbbBreakingChanges.SmallImage"), System.Drawing.Image)
        Me.rbbBreakingChanges.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbBreakingChanges.Text = "Breaking Changes"
        Me.rbbBreakingChanges.ToolTip = "Gives help on breaking changes to the SDK by version."
        '
        'rbbBasicTutorial
        '
        Me.rbbBasicTutorial.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbBasicTutorial.Image = CType(resources.GetObject("rbbBasicTutorial.Image"), System.Drawing.Image)
        Me.rbbBasicTutorial.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbBasicTutorial.SmallImage = CType(resources.GetObject("rbbBasicTutorial.SmallImage"), System.Drawing.Image)
        Me.rbbBasicTutorial.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbBasicTutorial.Text = "Basic Tutorial"
        '
        'rbbPluginsWithVS
        '
        Me.rbbPluginsWithVS.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbPluginsWithVS.Image = CType(resources.GetObject("rbbPluginsWithVS.Image"), System.Drawing.Image)
        Me.rbbPluginsWithVS.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbPluginsWithVS.SmallImage = CType(resources.GetObject("rbbPluginsWithVS.SmallImage"), System.Drawing.Image)
        Me.rbbPluginsWithVS.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbPluginsWithVS.Text = "Tutorial: Plugins with Visual Studio"
        '
        'rbbLaunchProgram
        '
        Me.rbbLaunchProgram.DropDownItems.Add(Me.rbbCloseBoth)
        Me.rbbLaunchProgram.DropDownItems.Add(Me.RibbonSeparator6)
        Me.rbbLaunchProgram.DropDownItems.Add(Me.rbbCloseLanteTix)
        Me.rbbLaunchProgram.DropDownItems.Add(Me.rbbLaunchLanteTix)
        Me.rbbLaunchProgram.DropDownItems.Add(Me.RibbonSeparator5)
        Me.rbbLaunchProgram.DropDownItems.Add(Me.rbbCloseCS3)
        Me.rbbLaunchProgram.DropDownItems.Add(Me.rbbLaunchCS)
        Me.rbbLaunchProgram.Image = My.Resources.Resources.LanteTix
        Me.rbbLaunchProgram.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbLaunchProgram.SmallImage = CType(resources.GetObject("rbbLaunchProgram.SmallImage"), System.Drawing.Image)
        Me.rbbLaunchProgram.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbLaunchProgram.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.rbbLaunchProgram.Text = "Launch /" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Restart"
        '
        'rbbCloseBoth
        '
        Me.rbbCloseBoth.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbCloseBoth.Image = CType(resources.GetObject("rbbCloseBoth.Image"), System.Drawing.Image)
        Me.rbbCloseBoth.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCloseBoth.SmallImage = CType(resources.GetObject("rbbCloseBoth.SmallImage"), System.Drawing.Image)
        Me.rbbCloseBoth.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCloseBoth.Text = "Close Both"
        '
        'rbbCloseLanteTix
        '
        Me.rbbCloseLanteTix.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbCloseLanteTix.Image = CType(resources.GetObject("rbbCloseLanteTix.Image"), System.Drawing.Image)
        Me.rbbCloseLanteTix.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCloseLanteTix.SmallImage = CType(resources.GetObject("rbbCloseLanteTix.SmallImage"), System.Drawing.Image)
        Me.rbbCloseLanteTix.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCloseLanteTix.Text = "Close LanteTix"
        '
        'rbbLaunchLanteTix
        '
        Me.rbbLaunchLanteTix.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbLaunchLanteTix.Image = CType(resources.GetObject("rbbLaunchLanteTix.Image"), System.Drawing.Image)
        Me.rbbLaunchLanteTix.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbLaunchLanteTix.SmallImage = CType(resources.GetObject("rbbLaunchLanteTix.SmallImage"), System.Drawing.Image)
        Me.rbbLaunchLanteTix.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbLaunchLanteTix.Text = "Start LanteTix"
        '
        'rbbCloseCS3
        '
        Me.rbbCloseCS3.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbCloseCS3.Image = CType(resources.GetObject("rbbCloseCS3.Image"), System.Drawing.Image)
        Me.rbbCloseCS3.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCloseCS3.SmallImage = CType(resources.GetObject("rbbCloseCS3.SmallImage"), System.Drawing.Image)
        Me.rbbCloseCS3.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCloseCS3.Text = "Close Circuit Simulator"
        '
        'rbbLaunchCS
        '
        Me.rbbLaunchCS.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbLaunchCS.Image = CType(resources.GetObject("rbbLaunchCS.Image"), System.Drawing.Image)
        Me.rbbLaunchCS.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbLaunchCS.SmallImage = CType(resources.GetObject("rbbLaunchCS.SmallImage"), System.Drawing.Image)
        Me.rbbLaunchCS.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbLaunchCS.Text = "Start Circuit Simulator"
        '
        'rbpCodeGeneration
        '
        Me.rbpCodeGeneration.ButtonMoreVisible = False
        Me.rbpCodeGeneration.Items.Add(Me.rbbCodingWizards)
        Me.rbpCodeGeneration.Text = "Code Generation"
        '
        'rbbCodingWizards
        '
        Me.rbbCodingWizards.DropDownItems.Add(Me.rbbCircuitElementWizard)
        Me.rbbCodingWizards.Image = My.Resources.Resources.Wizard
        Me.rbbCodingWizards.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCodingWizards.SmallImage = My.Resources.Resources.Wizard
        Me.rbbCodingWizards.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCodingWizards.Style = System.Windows.Forms.RibbonButtonStyle.DropDown
        Me.rbbCodingWizards.Text = "Code " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Wizards"
        '
        'rbbCircuitElementWizard
        '
        Me.rbbCircuitElementWizard.DropDownArrowDirection = System.Windows.Forms.RibbonArrowDirection.Left
        Me.rbbCircuitElementWizard.Image = CType(resources.GetObject("rbbCircuitElementWizard.Image"), System.Drawing.Image)
        Me.rbbCircuitElementWizard.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCircuitElementWizard.SmallImage = CType(resources.GetObject("rbbCircuitElementWizard.SmallImage"), System.Drawing.Image)
        Me.rbbCircuitElementWizard.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCircuitElementWizard.Text = "Circuit Element"
        '
        'rbpCompile
        '
        Me.rbpCompile.ButtonMoreVisible = False
        Me.rbpCompile.Items.Add(Me.rbbCheck)
        Me.rbpCompile.Items.Add(Me.rbbCompile)
        Me.rbpCompile.Items.Add(Me.rbbCompileAs)
        Me.rbpCompile.Items.Add(Me.RibbonSeparator1)
        Me.rbpCompile.Items.Add(Me.rbbSetReferences)
        Me.rbpCompile.Text = "Compile"
        '
        'rbbCheck
        '
        Me.rbbCheck.Image = My.Resources.Resources.Find
        Me.rbbCheck.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCheck.SmallImage = CType(resources.GetObject("rbbCheck.SmallImage"), System.Drawing.Image)
        Me.rbbCheck.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCheck.Text = "Check code"
        '
        'rbbCompile
        '
        Me.rbbCompile.Image = My.Resources.Resources.ArrowSingleRight
        Me.rbbCompile.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCompile.SmallImage = CType(resources.GetObject("rbbCompile.SmallImage"), System.Drawing.Image)
        Me.rbbCompile.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCompile.Text = "Compile"
        '
        'rbbCompileAs
        '
        Me.rbbCompileAs.Image = My.Resources.Resources.ArrowDoubleRight
        Me.rbbCompileAs.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbCompileAs.SmallImage = CType(resources.GetObject("rbbCompileAs.SmallImage"), System.Drawing.Image)
        Me.rbbCompileAs.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbCompileAs.Text = "Compile as"
        '
        'rbbSetReferences
        '
        Me.rbbSetReferences.Image = My.Resources.Resources.Cogwheels
        Me.rbbSetReferences.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.rbbSetReferences.SmallImage = CType(resources.GetObject("rbbSetReferences.SmallImage"), System.Drawing.Image)
        Me.rbbSetReferences.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.rbbSetReferences.Text = "Edit references"
        '
        'RibbonTab2
        '
        Me.RibbonTab2.Panels.Add(Me.RibbonPanel1)
        Me.RibbonTab2.Text = "Window"
        '
        'RibbonPanel1
        '
        Me.RibbonPanel1.Items.Add(Me.BtnPinRibbon)
        Me.RibbonPanel1.Text = "Window Layout"
        '
        'BtnPinRibbon
        '
        Me.BtnPinRibbon.Command = ""
        Me.BtnPinRibbon.Image = My.Resources.Resources.Pin
        Me.BtnPinRibbon.LargeImageSize = New System.Drawing.Size(32, 32)
        Me.BtnPinRibbon.SmallImage = CType(resources.GetObject("BtnPinRibbon.SmallImage"), System.Drawing.Image)
        Me.BtnPinRibbon.SmallImageSize = New System.Drawing.Size(16, 16)
        Me.BtnPinRibbon.Text = "Pin Ribbon" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Menu"
        Me.BtnPinRibbon.ToolTip = "If pinned, the ribbon menu will stay visible. If not pinned, it will hide automati" &
    "cally and can be shown by clicking one of the tabs."
        Me.BtnPinRibbon.UniqueName = ""
        '
        'StatusStrip1
        '
        Me.StatusStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel1})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 534)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(978, 22)
        Me.StatusStrip1.TabIndex = 3
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel1
        '
        Me.ToolStripStatusLabel1.Name = "ToolStripStatusLabel1"
        Me.ToolStripStatusLabel1.Size = New System.Drawing.Size(133, 17)
        Me.ToolStripStatusLabel1.Text = "LanteTix SDK Code Editor"
        '
        'DockPanel1
        '
        Me.DockPanel1.BackColor = System.Drawing.Color.GhostWhite
        Me.DockPanel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.DockPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DockPanel1.Location = New System.Drawing.Point(0, 125)
        Me.DockPanel1.Name = "DockPanel1"
        Me.DockPanel1.Size = New System.Drawing.Size(978, 409)
        DockPanelGradient1.EndColor = System.Drawing.Color.AliceBlue
        DockPanelGradient1.StartColor = System.Drawing.Color.AliceBlue
        AutoHideStripSkin1.DockStripGradient = DockPanelGradient1
        TabGradient1.EndColor = System.Drawing.Color.RoyalBlue
        TabGradient1.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient1.StartColor = System.Drawing.Color.MediumBlue
        TabGradient1.TextColor = System.Drawing.Color.White
        AutoHideStripSkin1.TabGradient = TabGradient1
        AutoHideStripSkin1.TextFont = New System.Drawing.Font("Arial", 10.0!)
        DockPanelSkin1.AutoHideStripSkin = AutoHideStripSkin1
        TabGradient2.EndColor = System.Drawing.Color.RoyalBlue
        TabGradient2.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient2.StartColor = System.Drawing.Color.MediumBlue
        TabGradient2.TextColor = System.Drawing.Color.White
        DockPaneStripGradient1.ActiveTabGradient = TabGradient2
        DockPanelGradient2.EndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        DockPanelGradient2.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        DockPanelGradient2.StartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(237, Byte), Integer))
        DockPaneStripGradient1.DockStripGradient = DockPanelGradient2
        TabGradient3.EndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        TabGradient3.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient3.StartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(237, Byte), Integer))
        TabGradient3.TextColor = System.Drawing.Color.White
        DockPaneStripGradient1.InactiveTabGradient = TabGradient3
        DockPaneStripSkin1.DocumentGradient = DockPaneStripGradient1
        DockPaneStripSkin1.TextFont = New System.Drawing.Font("Arial", 10.0!)
        TabGradient4.EndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        TabGradient4.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient4.StartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(237, Byte), Integer))
        TabGradient4.TextColor = System.Drawing.Color.White
        DockPaneStripToolWindowGradient1.ActiveCaptionGradient = TabGradient4
        TabGradient5.EndColor = System.Drawing.Color.RoyalBlue
        TabGradient5.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient5.StartColor = System.Drawing.Color.MediumBlue
        TabGradient5.TextColor = System.Drawing.Color.White
        DockPaneStripToolWindowGradient1.ActiveTabGradient = TabGradient5
        DockPanelGradient3.EndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        DockPanelGradient3.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        DockPanelGradient3.StartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(237, Byte), Integer))
        DockPaneStripToolWindowGradient1.DockStripGradient = DockPanelGradient3
        TabGradient6.EndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        TabGradient6.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient6.StartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(237, Byte), Integer))
        TabGradient6.TextColor = System.Drawing.Color.White
        DockPaneStripToolWindowGradient1.InactiveCaptionGradient = TabGradient6
        TabGradient7.EndColor = System.Drawing.Color.FromArgb(CType(CType(49, Byte), Integer), CType(CType(106, Byte), Integer), CType(CType(197, Byte), Integer))
        TabGradient7.LinearGradientMode = System.Drawing.Drawing2D.LinearGradientMode.Vertical
        TabGradient7.StartColor = System.Drawing.Color.FromArgb(CType(CType(59, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(237, Byte), Integer))
        TabGradient7.TextColor = System.Drawing.Color.White
        DockPaneStripToolWindowGradient1.InactiveTabGradient = TabGradient7
        DockPaneStripSkin1.ToolWindowGradient = DockPaneStripToolWindowGradient1
        DockPanelSkin1.DockPaneStripSkin = DockPaneStripSkin1
        Me.DockPanel1.Theme = New LanteTix_Shared.MyDockPanelTheme
        Me.DockPanel1.TabIndex = 4
        '
        'frmMain
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(978, 556)
        Me.Controls.Add(Me.DockPanel1)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.Ribbon1)
        Me.Icon = My.Resources.Resources.LanteTix3_SDK_Icon_256_v4
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.Name = "frmMain"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "LanteTix SDK Code Editor"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Ribbon1 As System.Windows.Forms.Ribbon
    Friend WithEvents RibbonTab1 As System.Windows.Forms.RibbonTab
    Friend WithEvents StatusStrip1 As System.Windows.Forms.StatusStrip
    Friend WithEvents ToolStripStatusLabel1 As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents rbpCompile As System.Windows.Forms.RibbonPanel
    Friend WithEvents DockPanel1 As WeifenLuo.WinFormsUI.Docking.DockPanel
    Friend WithEvents rbbCompile As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbCompileAs As System.Windows.Forms.RibbonButton
    Friend WithEvents rbpProject As System.Windows.Forms.RibbonPanel
    Friend WithEvents rbbNew As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbOpen As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbSave As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonButton6 As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbOrbNew As System.Windows.Forms.RibbonOrbMenuItem
    Friend WithEvents rbbOrbOpen As System.Windows.Forms.RibbonOrbMenuItem
    Friend WithEvents rbbOrbSave As System.Windows.Forms.RibbonOrbMenuItem
    Friend WithEvents RibbonSeparator2 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbOrbClose As System.Windows.Forms.RibbonOrbMenuItem
    Friend WithEvents RibbonSeparator4 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbAbout As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbCheck As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbSaveAs As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbOrbSaveAs As System.Windows.Forms.RibbonOrbMenuItem
    Friend WithEvents rbbSetReferences As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator1 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbHelp As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbHelpLanteTix As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbHelpSDK As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator3 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbLaunchProgram As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbLaunchLanteTix As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbLaunchCS As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbCloseBoth As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator6 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbCloseLanteTix As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator5 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbCloseCS3 As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonSeparator7 As System.Windows.Forms.RibbonSeparator
    Friend WithEvents rbbBasicTutorial As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbPluginsWithVS As System.Windows.Forms.RibbonButton
    Friend WithEvents rbpCodeGeneration As System.Windows.Forms.RibbonPanel
    Friend WithEvents rbbCodingWizards As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbCircuitElementWizard As System.Windows.Forms.RibbonButton
    Friend WithEvents rbbBreakingChanges As System.Windows.Forms.RibbonButton
    Friend WithEvents RibbonTab2 As RibbonTab
    Friend WithEvents RibbonPanel1 As RibbonPanel
    Friend WithEvents BtnPinRibbon As CommandBoundRibbonButton
End Class
