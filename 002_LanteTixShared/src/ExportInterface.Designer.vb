Imports quasaNia.GeneralTools

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExportInterface
    Inherits LanteTixUI.RxBaseForm3

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tcOuter = New quasaNia.NoTabControl()
        Me.tpStart = New System.Windows.Forms.TabPage()
        Me.tlpOuterStart = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblDescription = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.flpAvailableExporters = New System.Windows.Forms.FlowLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.tpContents = New System.Windows.Forms.TabPage()
        Me.tlpOuterFinish = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLoad = New quasaNia.GeneralTools.NoSelectButton()
        Me.tlpButtonControls = New System.Windows.Forms.TableLayoutPanel()
        Me.btnFinishBack = New System.Windows.Forms.Button()
        Me.btnFinishToClip = New System.Windows.Forms.Button()
        Me.btnFinishToFile = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnSettings = New quasaNia.GeneralTools.ScaledImageButton()
        Me.btnFinishToMultiFiles = New System.Windows.Forms.Button()
        Me.btnSave = New quasaNia.GeneralTools.NoSelectButton()
        Me.lblSaveStatus = New System.Windows.Forms.Label()
        Me.cbLoadFurtherSettings = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tmrBlink = New System.Windows.Forms.Timer(Me.components)
        Me.tmrStopBlink = New System.Windows.Forms.Timer(Me.components)
        Me.tmrHideMessage = New System.Windows.Forms.Timer(Me.components)
        Me.cmsOptions = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExcludeHeaderToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExcludeColumnTitlesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.NumberFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SystemDefaultToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EnUS1141E1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeDE1141E1ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ForceScientificFormatToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ExportContentList1 = New LanteTix_Shared.UserInterface.Exporting.ExportContentList()
        Me.tcOuter.SuspendLayout()
        Me.tpStart.SuspendLayout()
        Me.tlpOuterStart.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tpContents.SuspendLayout()
        Me.tlpOuterFinish.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.tlpButtonControls.SuspendLayout()
        Me.cmsOptions.SuspendLayout()
        Me.SuspendLayout()
        '
        'tcOuter
        '
        Me.tcOuter.Controls.Add(Me.tpStart)
        Me.tcOuter.Controls.Add(Me.tpContents)
        Me.tcOuter.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcOuter.HideTabs = True
        Me.tcOuter.Location = New System.Drawing.Point(0, 0)
        Me.tcOuter.Name = "tcOuter"
        Me.tcOuter.SelectedIndex = 0
        Me.tcOuter.Size = New System.Drawing.Size(735, 459)
        Me.tcOuter.TabIndex = 0
        '
        'tpStart
        '
        Me.tpStart.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tpStart.Controls.Add(Me.tlpOuterStart)
        Me.tpStart.Location = New System.Drawing.Point(4, 22)
        Me.tpStart.Name = "tpStart"
        Me.tpStart.Padding = New System.Windows.Forms.Padding(3)
        Me.tpStart.Size = New System.Drawing.Size(727, 433)
        Me.tpStart.TabIndex = 0
        Me.tpStart.Text = "Start"
        '
        'tlpOuterStart
        '
        Me.tlpOuterStart.BackColor = System.Drawing.Color.Transparent
        Me.tlpOuterStart.ColumnCount = 1
        Me.tlpOuterStart.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOuterStart.Controls.Add(Me.btnNext, 0, 2)
        Me.tlpOuterStart.Controls.Add(Me.Panel1, 0, 1)
        Me.tlpOuterStart.Controls.Add(Me.Label7, 0, 0)
        Me.tlpOuterStart.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpOuterStart.Location = New System.Drawing.Point(3, 3)
        Me.tlpOuterStart.Name = "tlpOuterStart"
        Me.tlpOuterStart.RowCount = 3
        Me.tlpOuterStart.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuterStart.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOuterStart.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuterStart.Size = New System.Drawing.Size(721, 427)
        Me.tlpOuterStart.TabIndex = 3
        '
        'btnNext
        '
        Me.btnNext.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnNext.Image = Global.LanteTix_Shared.My.Resources.Resources.ArrowSingleRightSmall
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNext.Location = New System.Drawing.Point(588, 387)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Size = New System.Drawing.Size(130, 37)
        Me.btnNext.TabIndex = 54
        Me.btnNext.Text = "Spectra selection"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblDescription)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.flpAvailableExporters)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(6, 62)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(712, 319)
        Me.Panel1.TabIndex = 4
        '
        'lblDescription
        '
        Me.lblDescription.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.lblDescription.Location = New System.Drawing.Point(346, 48)
        Me.lblDescription.Name = "lblDescription"
        Me.lblDescription.Size = New System.Drawing.Size(361, 264)
        Me.lblDescription.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(346, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Description:"
        '
        'flpAvailableExporters
        '
        Me.flpAvailableExporters.AutoSize = True
        Me.flpAvailableExporters.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpAvailableExporters.BackColor = System.Drawing.Color.White
        Me.flpAvailableExporters.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpAvailableExporters.Location = New System.Drawing.Point(26, 28)
        Me.flpAvailableExporters.Margin = New System.Windows.Forms.Padding(30, 15, 3, 3)
        Me.flpAvailableExporters.MinimumSize = New System.Drawing.Size(100, 50)
        Me.flpAvailableExporters.Name = "flpAvailableExporters"
        Me.flpAvailableExporters.Size = New System.Drawing.Size(100, 50)
        Me.flpAvailableExporters.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(15, 15)
        Me.Label7.Margin = New System.Windows.Forms.Padding(15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(403, 26)
        Me.Label7.TabIndex = 3
        Me.Label7.Text = "Please select an export task from the list"
        '
        'tpContents
        '
        Me.tpContents.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tpContents.Controls.Add(Me.tlpOuterFinish)
        Me.tpContents.Location = New System.Drawing.Point(4, 22)
        Me.tpContents.Name = "tpContents"
        Me.tpContents.Padding = New System.Windows.Forms.Padding(3)
        Me.tpContents.Size = New System.Drawing.Size(727, 433)
        Me.tpContents.TabIndex = 1
        Me.tpContents.Text = "Contents"
        '
        'tlpOuterFinish
        '
        Me.tlpOuterFinish.BackColor = System.Drawing.Color.Transparent
        Me.tlpOuterFinish.ColumnCount = 3
        Me.tlpOuterFinish.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOuterFinish.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOuterFinish.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOuterFinish.Controls.Add(Me.TableLayoutPanel1, 0, 2)
        Me.tlpOuterFinish.Controls.Add(Me.Label1, 0, 0)
        Me.tlpOuterFinish.Controls.Add(Me.ExportContentList1, 0, 1)
        Me.tlpOuterFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpOuterFinish.Location = New System.Drawing.Point(3, 3)
        Me.tlpOuterFinish.Name = "tlpOuterFinish"
        Me.tlpOuterFinish.RowCount = 3
        Me.tlpOuterFinish.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuterFinish.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpOuterFinish.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.tlpOuterFinish.Size = New System.Drawing.Size(721, 427)
        Me.tlpOuterFinish.TabIndex = 4
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.tlpOuterFinish.SetColumnSpan(Me.TableLayoutPanel1, 3)
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnLoad, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tlpButtonControls, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnSave, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblSaveStatus, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cbLoadFurtherSettings, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 377)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 52.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(721, 50)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'btnLoad
        '
        Me.btnLoad.BackColor = System.Drawing.Color.AliceBlue
        Me.btnLoad.CenterDrawnText = Nothing
        Me.btnLoad.FlatAppearance.BorderColor = System.Drawing.Color.MediumBlue
        Me.btnLoad.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnLoad.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLoad.Image = Global.LanteTix_Shared.My.Resources.Resources.Open24x24
        Me.btnLoad.Location = New System.Drawing.Point(37, 3)
        Me.btnLoad.Name = "btnLoad"
        Me.btnLoad.Size = New System.Drawing.Size(28, 28)
        Me.btnLoad.TabIndex = 7
        Me.btnLoad.UseVisualStyleBackColor = False
        '
        'tlpButtonControls
        '
        Me.tlpButtonControls.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tlpButtonControls.AutoSize = True
        Me.tlpButtonControls.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpButtonControls.ColumnCount = 7
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpButtonControls.Controls.Add(Me.btnFinishBack, 1, 0)
        Me.tlpButtonControls.Controls.Add(Me.btnFinishToClip, 4, 0)
        Me.tlpButtonControls.Controls.Add(Me.btnFinishToFile, 3, 0)
        Me.tlpButtonControls.Controls.Add(Me.btnCancel, 6, 0)
        Me.tlpButtonControls.Controls.Add(Me.btnSettings, 0, 0)
        Me.tlpButtonControls.Controls.Add(Me.btnFinishToMultiFiles, 2, 0)
        Me.tlpButtonControls.Location = New System.Drawing.Point(198, 3)
        Me.tlpButtonControls.Name = "tlpButtonControls"
        Me.tlpButtonControls.RowCount = 1
        Me.TableLayoutPanel1.SetRowSpan(Me.tlpButtonControls, 2)
        Me.tlpButtonControls.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpButtonControls.Size = New System.Drawing.Size(520, 43)
        Me.tlpButtonControls.TabIndex = 5
        '
        'btnFinishBack
        '
        Me.btnFinishBack.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinishBack.Image = Global.LanteTix_Shared.My.Resources.Resources.ArrowSingleLeftSmall
        Me.btnFinishBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFinishBack.Location = New System.Drawing.Point(58, 3)
        Me.btnFinishBack.Name = "btnFinishBack"
        Me.btnFinishBack.Size = New System.Drawing.Size(60, 37)
        Me.btnFinishBack.TabIndex = 57
        Me.btnFinishBack.Text = "Back"
        Me.btnFinishBack.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFinishBack.UseVisualStyleBackColor = True
        '
        'btnFinishToClip
        '
        Me.btnFinishToClip.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinishToClip.Image = Global.LanteTix_Shared.My.Resources.Resources.Clipboard
        Me.btnFinishToClip.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFinishToClip.Location = New System.Drawing.Point(330, 3)
        Me.btnFinishToClip.Name = "btnFinishToClip"
        Me.btnFinishToClip.Size = New System.Drawing.Size(107, 37)
        Me.btnFinishToClip.TabIndex = 56
        Me.btnFinishToClip.Text = "To Clipboard"
        Me.btnFinishToClip.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFinishToClip.UseVisualStyleBackColor = True
        '
        'btnFinishToFile
        '
        Me.btnFinishToFile.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinishToFile.Image = Global.LanteTix_Shared.My.Resources.Resources.Save
        Me.btnFinishToFile.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFinishToFile.Location = New System.Drawing.Point(230, 3)
        Me.btnFinishToFile.Name = "btnFinishToFile"
        Me.btnFinishToFile.Size = New System.Drawing.Size(94, 37)
        Me.btnFinishToFile.TabIndex = 55
        Me.btnFinishToFile.Text = "To File"
        Me.btnFinishToFile.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFinishToFile.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = Global.LanteTix_Shared.My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnCancel.Location = New System.Drawing.Point(443, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(74, 37)
        Me.btnCancel.TabIndex = 58
        Me.btnCancel.Text = "Close"
        Me.btnCancel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnSettings
        '
        Me.btnSettings.BaseImage = Global.LanteTix_Shared.My.Resources.Resources.Options2
        Me.btnSettings.Checked = False
        Me.btnSettings.CheckOnClick = False
        Me.btnSettings.ForceCenter = False
        Me.btnSettings.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.btnSettings.Location = New System.Drawing.Point(3, 3)
        Me.btnSettings.Margin = New System.Windows.Forms.Padding(3, 3, 15, 3)
        Me.btnSettings.Name = "btnSettings"
        Me.btnSettings.Selectable = True
        Me.btnSettings.Size = New System.Drawing.Size(37, 37)
        Me.btnSettings.TabIndex = 61
        Me.btnSettings.UseVisualStyleBackColor = True
        '
        'btnFinishToMultiFiles
        '
        Me.btnFinishToMultiFiles.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFinishToMultiFiles.Image = Global.LanteTix_Shared.My.Resources.Resources.SaveAll_32
        Me.btnFinishToMultiFiles.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnFinishToMultiFiles.Location = New System.Drawing.Point(124, 3)
        Me.btnFinishToMultiFiles.Name = "btnFinishToMultiFiles"
        Me.btnFinishToMultiFiles.Size = New System.Drawing.Size(100, 37)
        Me.btnFinishToMultiFiles.TabIndex = 62
        Me.btnFinishToMultiFiles.Text = "To Multiple" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Files"
        Me.btnFinishToMultiFiles.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnFinishToMultiFiles.UseVisualStyleBackColor = True
        '
        'btnSave
        '
        Me.btnSave.BackColor = System.Drawing.Color.AliceBlue
        Me.btnSave.CenterDrawnText = Nothing
        Me.btnSave.FlatAppearance.MouseDownBackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSave.Image = Global.LanteTix_Shared.My.Resources.Resources.Save24x24
        Me.btnSave.Location = New System.Drawing.Point(3, 3)
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(28, 28)
        Me.btnSave.TabIndex = 6
        Me.btnSave.UseVisualStyleBackColor = False
        '
        'lblSaveStatus
        '
        Me.lblSaveStatus.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.lblSaveStatus, 2)
        Me.lblSaveStatus.Location = New System.Drawing.Point(3, 34)
        Me.lblSaveStatus.Name = "lblSaveStatus"
        Me.lblSaveStatus.Size = New System.Drawing.Size(41, 13)
        Me.lblSaveStatus.TabIndex = 8
        Me.lblSaveStatus.Text = "Saved."
        Me.lblSaveStatus.Visible = False
        '
        'cbLoadFurtherSettings
        '
        Me.cbLoadFurtherSettings.AutoSize = True
        Me.cbLoadFurtherSettings.Location = New System.Drawing.Point(71, 3)
        Me.cbLoadFurtherSettings.Name = "cbLoadFurtherSettings"
        Me.TableLayoutPanel1.SetRowSpan(Me.cbLoadFurtherSettings, 2)
        Me.cbLoadFurtherSettings.Size = New System.Drawing.Size(83, 30)
        Me.cbLoadFurtherSettings.TabIndex = 9
        Me.cbLoadFurtherSettings.Text = "Load further" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "settings"
        Me.ToolTip1.SetToolTip(Me.cbLoadFurtherSettings, "If enabled, the settings exclude header / titles and number formats will be loaded" &
        " from the stored settings.")
        Me.cbLoadFurtherSettings.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.tlpOuterFinish.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 16.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(15, 15)
        Me.Label1.Margin = New System.Windows.Forms.Padding(15, 15, 15, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(412, 26)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Please modify the contents of your export"
        '
        'tmrBlink
        '
        Me.tmrBlink.Interval = 150
        '
        'tmrStopBlink
        '
        Me.tmrStopBlink.Interval = 3000
        '
        'tmrHideMessage
        '
        Me.tmrHideMessage.Interval = 750
        '
        'cmsOptions
        '
        Me.cmsOptions.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExcludeHeaderToolStripMenuItem, Me.ExcludeColumnTitlesToolStripMenuItem, Me.ToolStripSeparator1, Me.NumberFormatToolStripMenuItem})
        Me.cmsOptions.Name = "cmsOptions"
        Me.cmsOptions.Size = New System.Drawing.Size(192, 76)
        '
        'ExcludeHeaderToolStripMenuItem
        '
        Me.ExcludeHeaderToolStripMenuItem.Name = "ExcludeHeaderToolStripMenuItem"
        Me.ExcludeHeaderToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ExcludeHeaderToolStripMenuItem.Text = "Exclude Header"
        '
        'ExcludeColumnTitlesToolStripMenuItem
        '
        Me.ExcludeColumnTitlesToolStripMenuItem.Name = "ExcludeColumnTitlesToolStripMenuItem"
        Me.ExcludeColumnTitlesToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.ExcludeColumnTitlesToolStripMenuItem.Text = "Exclude Column Titles"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(188, 6)
        '
        'NumberFormatToolStripMenuItem
        '
        Me.NumberFormatToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SystemDefaultToolStripMenuItem, Me.EnUS1141E1ToolStripMenuItem, Me.DeDE1141E1ToolStripMenuItem, Me.ToolStripSeparator2, Me.ForceScientificFormatToolStripMenuItem})
        Me.NumberFormatToolStripMenuItem.Name = "NumberFormatToolStripMenuItem"
        Me.NumberFormatToolStripMenuItem.Size = New System.Drawing.Size(191, 22)
        Me.NumberFormatToolStripMenuItem.Text = "Number Format"
        '
        'SystemDefaultToolStripMenuItem
        '
        Me.SystemDefaultToolStripMenuItem.Checked = True
        Me.SystemDefaultToolStripMenuItem.CheckState = System.Windows.Forms.CheckState.Checked
        Me.SystemDefaultToolStripMenuItem.Name = "SystemDefaultToolStripMenuItem"
        Me.SystemDefaultToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.SystemDefaultToolStripMenuItem.Text = "System Default"
        '
        'EnUS1141E1ToolStripMenuItem
        '
        Me.EnUS1141E1ToolStripMenuItem.Name = "EnUS1141E1ToolStripMenuItem"
        Me.EnUS1141E1ToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.EnUS1141E1ToolStripMenuItem.Text = "en-US (1.141E-1)"
        '
        'DeDE1141E1ToolStripMenuItem
        '
        Me.DeDE1141E1ToolStripMenuItem.Name = "DeDE1141E1ToolStripMenuItem"
        Me.DeDE1141E1ToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.DeDE1141E1ToolStripMenuItem.Text = "de-DE (1,141E-1)"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(192, 6)
        '
        'ForceScientificFormatToolStripMenuItem
        '
        Me.ForceScientificFormatToolStripMenuItem.Name = "ForceScientificFormatToolStripMenuItem"
        Me.ForceScientificFormatToolStripMenuItem.Size = New System.Drawing.Size(195, 22)
        Me.ForceScientificFormatToolStripMenuItem.Text = "Force Scientific Format"
        '
        'ExportContentList1
        '
        Me.ExportContentList1.AllowedEditors = 200
        Me.ExportContentList1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ExportContentList1.Location = New System.Drawing.Point(3, 44)
        Me.ExportContentList1.Name = "ExportContentList1"
        Me.ExportContentList1.Size = New System.Drawing.Size(715, 330)
        Me.ExportContentList1.TabIndex = 4
        '
        'ExportInterface
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(735, 459)
        Me.Controls.Add(Me.tcOuter)
        Me.Location = New System.Drawing.Point(0, 0)
        Me.Name = "ExportInterface"
        Me.ShowInTaskbar = False
        Me.Text = "Export Center"
        Me.tcOuter.ResumeLayout(False)
        Me.tpStart.ResumeLayout(False)
        Me.tlpOuterStart.ResumeLayout(False)
        Me.tlpOuterStart.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.tpContents.ResumeLayout(False)
        Me.tlpOuterFinish.ResumeLayout(False)
        Me.tlpOuterFinish.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.tlpButtonControls.ResumeLayout(False)
        Me.cmsOptions.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tcOuter As quasaNia.NoTabControl
    Friend WithEvents tpStart As System.Windows.Forms.TabPage
    Friend WithEvents tlpOuterStart As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnNext As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents flpAvailableExporters As System.Windows.Forms.FlowLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tpContents As System.Windows.Forms.TabPage
    Friend WithEvents tlpOuterFinish As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents tlpButtonControls As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnFinishToFile As System.Windows.Forms.Button
    Friend WithEvents btnFinishToClip As System.Windows.Forms.Button
    Friend WithEvents btnFinishBack As System.Windows.Forms.Button
    Friend WithEvents lblDescription As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents tmrBlink As System.Windows.Forms.Timer
    Friend WithEvents tmrStopBlink As System.Windows.Forms.Timer
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnLoad As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnSave As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents lblSaveStatus As System.Windows.Forms.Label
    Friend WithEvents tmrHideMessage As System.Windows.Forms.Timer
    Friend WithEvents btnSettings As quasaNia.GeneralTools.ScaledImageButton
    Friend WithEvents cmsOptions As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExcludeHeaderToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExcludeColumnTitlesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents NumberFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents SystemDefaultToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EnUS1141E1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeDE1141E1ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ForceScientificFormatToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFinishToMultiFiles As Button
    Friend WithEvents cbLoadFurtherSettings As CheckBox
    Friend WithEvents ExportContentList1 As LanteTix_Shared.UserInterface.Exporting.ExportContentList
End Class
