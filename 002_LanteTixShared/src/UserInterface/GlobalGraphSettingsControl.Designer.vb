Namespace UserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GlobalGraphSettingsControl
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
        Me.components = New System.ComponentModel.Container()
        Me.CbLegacyZooming = New System.Windows.Forms.CheckBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.NumDatapointDelay = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnSetDefault = New System.Windows.Forms.Button()
        CType(Me.NumDatapointDelay, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CbLegacyZooming
        '
        Me.CbLegacyZooming.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.CbLegacyZooming.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.CbLegacyZooming, 2)
        Me.CbLegacyZooming.Location = New System.Drawing.Point(3, 3)
        Me.CbLegacyZooming.Name = "CbLegacyZooming"
        Me.CbLegacyZooming.Size = New System.Drawing.Size(136, 17)
        Me.CbLegacyZooming.TabIndex = 0
        Me.CbLegacyZooming.Text = "Use legacy zoom-mode"
        Me.CbLegacyZooming.UseVisualStyleBackColor = True
        '
        'NumDatapointDelay
        '
        Me.NumDatapointDelay.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.NumDatapointDelay.Location = New System.Drawing.Point(165, 26)
        Me.NumDatapointDelay.Maximum = New Decimal(New Integer() {100000, 0, 0, 0})
        Me.NumDatapointDelay.Minimum = New Decimal(New Integer() {100, 0, 0, 0})
        Me.NumDatapointDelay.Name = "NumDatapointDelay"
        Me.NumDatapointDelay.Size = New System.Drawing.Size(129, 20)
        Me.NumDatapointDelay.TabIndex = 1
        Me.NumDatapointDelay.Value = New Decimal(New Integer() {2500, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 29)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Datapoint Tooltip Duration [ms]:"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.CbLegacyZooming, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.NumDatapointDelay, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnSetDefault, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(297, 97)
        Me.TableLayoutPanel1.TabIndex = 3
        '
        'BtnSetDefault
        '
        Me.BtnSetDefault.AutoSize = True
        Me.BtnSetDefault.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnSetDefault.Location = New System.Drawing.Point(3, 52)
        Me.BtnSetDefault.Name = "BtnSetDefault"
        Me.BtnSetDefault.Size = New System.Drawing.Size(90, 23)
        Me.BtnSetDefault.TabIndex = 4
        Me.BtnSetDefault.Text = "Default settings"
        Me.BtnSetDefault.UseVisualStyleBackColor = True
        '
        'GlobalGraphSettingsControl
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "GlobalGraphSettingsControl"
        Me.Size = New System.Drawing.Size(297, 97)
        CType(Me.NumDatapointDelay, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents CbLegacyZooming As CheckBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents NumDatapointDelay As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents BtnSetDefault As Button
End Class
End Namespace
