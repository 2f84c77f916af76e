Namespace EISModels.Controls.ModelBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElementButtons
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbSer = New System.Windows.Forms.RadioButton()
        Me.flpMainButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.cbPar = New System.Windows.Forms.RadioButton()
        Me.gbChains = New System.Windows.Forms.GroupBox()
        Me.btnTLMWizard = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnCreateDebyeModel = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRPser = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRCser = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRCpar = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnRPpar = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnCo = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnCd = New quasaNia.GeneralTools.NoSelectButton()
        Me.btnHv = New quasaNia.GeneralTools.NoSelectButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TlpGroupButtons = New System.Windows.Forms.TableLayoutPanel()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.gbChains.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TlpGroupButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox1.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(998, 422)
        Me.GroupBox1.TabIndex = 30
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Add elements"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cbSer, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.flpMainButtons, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.cbPar, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 16)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(992, 403)
        Me.TableLayoutPanel2.TabIndex = 46
        '
        'cbSer
        '
        Me.cbSer.AutoSize = True
        Me.cbSer.Checked = True
        Me.cbSer.Location = New System.Drawing.Point(3, 3)
        Me.cbSer.Name = "cbSer"
        Me.cbSer.Size = New System.Drawing.Size(51, 17)
        Me.cbSer.TabIndex = 27
        Me.cbSer.TabStop = True
        Me.cbSer.Text = "Serial"
        Me.cbSer.UseVisualStyleBackColor = True
        '
        'flpMainButtons
        '
        Me.flpMainButtons.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.flpMainButtons.AutoScroll = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.flpMainButtons, 2)
        Me.flpMainButtons.Location = New System.Drawing.Point(0, 23)
        Me.flpMainButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.flpMainButtons.Name = "flpMainButtons"
        Me.flpMainButtons.Size = New System.Drawing.Size(992, 380)
        Me.flpMainButtons.TabIndex = 45
        '
        'cbPar
        '
        Me.cbPar.AutoSize = True
        Me.cbPar.Location = New System.Drawing.Point(60, 3)
        Me.cbPar.Name = "cbPar"
        Me.cbPar.Size = New System.Drawing.Size(59, 17)
        Me.cbPar.TabIndex = 25
        Me.cbPar.Text = "Parallel"
        Me.cbPar.UseVisualStyleBackColor = True
        '
        'gbChains
        '
        Me.gbChains.AutoSize = True
        Me.gbChains.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.gbChains.Controls.Add(Me.TlpGroupButtons)
        Me.gbChains.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.gbChains.ForeColor = System.Drawing.Color.MediumBlue
        Me.gbChains.Location = New System.Drawing.Point(3, 431)
        Me.gbChains.Name = "gbChains"
        Me.gbChains.Size = New System.Drawing.Size(998, 60)
        Me.gbChains.TabIndex = 32
        Me.gbChains.TabStop = False
        Me.gbChains.Text = "Add Partial Circuit"
        '
        'btnTLMWizard
        '
        Me.btnTLMWizard.AutoSize = True
        Me.btnTLMWizard.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnTLMWizard.BackColor = System.Drawing.Color.AliceBlue
        Me.btnTLMWizard.CenterDrawnText = Nothing
        Me.btnTLMWizard.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTLMWizard.Location = New System.Drawing.Point(467, 3)
        Me.btnTLMWizard.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnTLMWizard.Name = "btnTLMWizard"
        Me.btnTLMWizard.Size = New System.Drawing.Size(78, 35)
        Me.btnTLMWizard.TabIndex = 30
        Me.btnTLMWizard.Tag = ""
        Me.btnTLMWizard.Text = "TLM-Wizard"
        Me.btnTLMWizard.UseCompatibleTextRendering = True
        Me.btnTLMWizard.UseVisualStyleBackColor = False
        '
        'btnCreateDebyeModel
        '
        Me.btnCreateDebyeModel.AutoSize = True
        Me.btnCreateDebyeModel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCreateDebyeModel.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCreateDebyeModel.CenterDrawnText = Nothing
        Me.btnCreateDebyeModel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateDebyeModel.Location = New System.Drawing.Point(373, 3)
        Me.btnCreateDebyeModel.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnCreateDebyeModel.Name = "btnCreateDebyeModel"
        Me.btnCreateDebyeModel.Size = New System.Drawing.Size(88, 35)
        Me.btnCreateDebyeModel.TabIndex = 29
        Me.btnCreateDebyeModel.Tag = ""
        Me.btnCreateDebyeModel.Text = "Debye-Wizard"
        Me.btnCreateDebyeModel.UseCompatibleTextRendering = True
        Me.btnCreateDebyeModel.UseVisualStyleBackColor = False
        '
        'btnRPser
        '
        Me.btnRPser.AutoSize = True
        Me.btnRPser.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnRPser.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRPser.CenterDrawnText = Nothing
        Me.btnRPser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRPser.Location = New System.Drawing.Point(123, 3)
        Me.btnRPser.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnRPser.Name = "btnRPser"
        Me.btnRPser.Size = New System.Drawing.Size(40, 35)
        Me.btnRPser.TabIndex = 27
        Me.btnRPser.Tag = "(RP)(RP)"
        Me.btnRPser.Text = "(RP)"
        Me.btnRPser.UseVisualStyleBackColor = False
        '
        'btnRCser
        '
        Me.btnRCser.AutoSize = True
        Me.btnRCser.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnRCser.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRCser.CenterDrawnText = Nothing
        Me.btnRCser.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRCser.Location = New System.Drawing.Point(169, 3)
        Me.btnRCser.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnRCser.Name = "btnRCser"
        Me.btnRCser.Size = New System.Drawing.Size(40, 35)
        Me.btnRCser.TabIndex = 28
        Me.btnRCser.Tag = "(RC)(RC)"
        Me.btnRCser.Text = "(RC)"
        Me.btnRCser.UseVisualStyleBackColor = False
        '
        'btnRCpar
        '
        Me.btnRCpar.AutoSize = True
        Me.btnRCpar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnRCpar.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRCpar.CenterDrawnText = Nothing
        Me.btnRCpar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRCpar.Location = New System.Drawing.Point(58, 3)
        Me.btnRCpar.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnRCpar.Name = "btnRCpar"
        Me.btnRCpar.Size = New System.Drawing.Size(49, 35)
        Me.btnRCpar.TabIndex = 26
        Me.btnRCpar.Tag = "(R)(C)-(R)(C)"
        Me.btnRCpar.Text = "-(R)(C)"
        Me.btnRCpar.UseVisualStyleBackColor = False
        '
        'btnRPpar
        '
        Me.btnRPpar.AutoSize = True
        Me.btnRPpar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnRPpar.BackColor = System.Drawing.Color.AliceBlue
        Me.btnRPpar.CenterDrawnText = Nothing
        Me.btnRPpar.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRPpar.Location = New System.Drawing.Point(3, 3)
        Me.btnRPpar.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnRPpar.Name = "btnRPpar"
        Me.btnRPpar.Size = New System.Drawing.Size(49, 35)
        Me.btnRPpar.TabIndex = 25
        Me.btnRPpar.Tag = "(R)(P)-(R)(P)"
        Me.btnRPpar.Text = "-(R)(P)"
        Me.btnRPpar.UseVisualStyleBackColor = False
        '
        'btnCo
        '
        Me.btnCo.AutoSize = True
        Me.btnCo.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCo.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCo.CenterDrawnText = Nothing
        Me.btnCo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCo.Location = New System.Drawing.Point(225, 3)
        Me.btnCo.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnCo.Name = "btnCo"
        Me.btnCo.Size = New System.Drawing.Size(40, 35)
        Me.btnCo.TabIndex = 20
        Me.btnCo.Tag = "(Co)(Co)"
        Me.btnCo.Text = "(Co)"
        Me.btnCo.UseVisualStyleBackColor = False
        '
        'btnCd
        '
        Me.btnCd.AutoSize = True
        Me.btnCd.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCd.BackColor = System.Drawing.Color.AliceBlue
        Me.btnCd.CenterDrawnText = Nothing
        Me.btnCd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCd.Location = New System.Drawing.Point(271, 3)
        Me.btnCd.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnCd.Name = "btnCd"
        Me.btnCd.Size = New System.Drawing.Size(40, 35)
        Me.btnCd.TabIndex = 21
        Me.btnCd.Tag = "(Cd)(Cd)"
        Me.btnCd.Text = "(Cd)"
        Me.btnCd.UseVisualStyleBackColor = False
        '
        'btnHv
        '
        Me.btnHv.AutoSize = True
        Me.btnHv.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnHv.BackColor = System.Drawing.Color.AliceBlue
        Me.btnHv.CenterDrawnText = Nothing
        Me.btnHv.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHv.Location = New System.Drawing.Point(317, 3)
        Me.btnHv.MinimumSize = New System.Drawing.Size(40, 35)
        Me.btnHv.Name = "btnHv"
        Me.btnHv.Size = New System.Drawing.Size(40, 35)
        Me.btnHv.TabIndex = 22
        Me.btnHv.Tag = "(Hv)(Hv)"
        Me.btnHv.Text = "(Hv)"
        Me.btnHv.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.gbChains, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(1004, 494)
        Me.TableLayoutPanel1.TabIndex = 33
        '
        'TlpGroupButtons
        '
        Me.TlpGroupButtons.AutoSize = True
        Me.TlpGroupButtons.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TlpGroupButtons.ColumnCount = 13
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TlpGroupButtons.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpGroupButtons.Controls.Add(Me.btnRPpar, 0, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnTLMWizard, 11, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnRCpar, 1, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnCreateDebyeModel, 10, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnRPser, 3, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnHv, 8, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnCd, 7, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnCo, 6, 0)
        Me.TlpGroupButtons.Controls.Add(Me.btnRCser, 4, 0)
        Me.TlpGroupButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TlpGroupButtons.Location = New System.Drawing.Point(3, 16)
        Me.TlpGroupButtons.Name = "TlpGroupButtons"
        Me.TlpGroupButtons.RowCount = 1
        Me.TlpGroupButtons.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TlpGroupButtons.Size = New System.Drawing.Size(992, 41)
        Me.TlpGroupButtons.TabIndex = 31
        '
        'ElementButtons
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ElementButtons"
        Me.Size = New System.Drawing.Size(1004, 494)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.gbChains.ResumeLayout(False)
        Me.gbChains.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TlpGroupButtons.ResumeLayout(False)
        Me.TlpGroupButtons.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents cbSer As RadioButton
    Friend WithEvents flpMainButtons As FlowLayoutPanel
    Friend WithEvents cbPar As RadioButton
    Friend WithEvents gbChains As GroupBox
    Friend WithEvents btnTLMWizard As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnCreateDebyeModel As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRPser As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRCser As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRCpar As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnRPpar As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnCo As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnCd As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents btnHv As quasaNia.GeneralTools.NoSelectButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents TlpGroupButtons As TableLayoutPanel
End Class
End Namespace
