<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CPESelector
    Inherits LanteTix_Shared.LanteTixUI.RxBaseForm3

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
        Me.EquivalentCircuitPreview1 = New quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblCPESelection = New System.Windows.Forms.Label()
        Me.lblResistorSelection = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cbGroups = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblModelSelection = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'EquivalentCircuitPreview1
        '
        Me.EquivalentCircuitPreview1.ChainOverride = Nothing
        Me.EquivalentCircuitPreview1.Circuit = ""
        Me.EquivalentCircuitPreview1.CircuitBackColor = System.Drawing.Color.GhostWhite
        Me.EquivalentCircuitPreview1.Dock = System.Windows.Forms.DockStyle.Top
        Me.EquivalentCircuitPreview1.Location = New System.Drawing.Point(10, 78)
        Me.EquivalentCircuitPreview1.Name = "EquivalentCircuitPreview1"
        Me.EquivalentCircuitPreview1.Provider = Nothing
        Me.EquivalentCircuitPreview1.ShowFailCircuit = False
        Me.EquivalentCircuitPreview1.ShowNames = False
        Me.EquivalentCircuitPreview1.Size = New System.Drawing.Size(350, 118)
        Me.EquivalentCircuitPreview1.TabIndex = 0
        '
        'lblStep
        '
        Me.lblStep.AutoSize = True
        Me.lblStep.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblStep.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.lblStep.Location = New System.Drawing.Point(10, 58)
        Me.lblStep.Name = "lblStep"
        Me.lblStep.Size = New System.Drawing.Size(260, 20)
        Me.lblStep.TabIndex = 1
        Me.lblStep.Text = "2. Now click on a CPE and Resistor:"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 5)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(76, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Selected CPE:"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 23)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(93, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Selected Resistor:"
        '
        'lblCPESelection
        '
        Me.lblCPESelection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCPESelection.AutoSize = True
        Me.lblCPESelection.Location = New System.Drawing.Point(102, 2)
        Me.lblCPESelection.Name = "lblCPESelection"
        Me.lblCPESelection.Size = New System.Drawing.Size(16, 13)
        Me.lblCPESelection.TabIndex = 4
        Me.lblCPESelection.Text = "---"
        '
        'lblResistorSelection
        '
        Me.lblResistorSelection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblResistorSelection.AutoSize = True
        Me.lblResistorSelection.Location = New System.Drawing.Point(102, 20)
        Me.lblResistorSelection.Name = "lblResistorSelection"
        Me.lblResistorSelection.Size = New System.Drawing.Size(16, 13)
        Me.lblResistorSelection.TabIndex = 5
        Me.lblResistorSelection.Text = "---"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(85, 267)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(92, 28)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(183, 267)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(92, 28)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'cbGroups
        '
        Me.cbGroups.BackColor = System.Drawing.Color.AliceBlue
        Me.cbGroups.Dock = System.Windows.Forms.DockStyle.Top
        Me.cbGroups.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbGroups.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cbGroups.Font = New System.Drawing.Font("Segoe UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cbGroups.ForeColor = System.Drawing.Color.MediumBlue
        Me.cbGroups.FormattingEnabled = True
        Me.cbGroups.Location = New System.Drawing.Point(10, 30)
        Me.cbGroups.Margin = New System.Windows.Forms.Padding(0)
        Me.cbGroups.Name = "cbGroups"
        Me.cbGroups.Size = New System.Drawing.Size(350, 28)
        Me.cbGroups.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label3.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!)
        Me.Label3.Location = New System.Drawing.Point(10, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(214, 20)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "1. Please first select a model:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(32, 41)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 5, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(64, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "From model:"
        '
        'lblModelSelection
        '
        Me.lblModelSelection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblModelSelection.AutoSize = True
        Me.lblModelSelection.Location = New System.Drawing.Point(102, 38)
        Me.lblModelSelection.Name = "lblModelSelection"
        Me.lblModelSelection.Size = New System.Drawing.Size(16, 13)
        Me.lblModelSelection.TabIndex = 11
        Me.lblModelSelection.Text = "---"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.lblModelSelection, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lblCPESelection, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.lblResistorSelection, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Top
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(10, 196)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(350, 54)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'CPESelector
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(370, 311)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.EquivalentCircuitPreview1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStep)
        Me.Controls.Add(Me.cbGroups)
        Me.Controls.Add(Me.Label3)
        Me.MinimumSize = New System.Drawing.Size(370, 343)
        Me.Name = "CPESelector"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.Text = "CPE Selector"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EquivalentCircuitPreview1 As quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview
    Friend WithEvents lblStep As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblResistorSelection As System.Windows.Forms.Label
    Friend WithEvents lblCPESelection As System.Windows.Forms.Label
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents cbGroups As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblModelSelection As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
End Class
