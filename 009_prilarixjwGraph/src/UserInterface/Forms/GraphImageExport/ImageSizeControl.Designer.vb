Namespace UserInterface.Forms.GraphImageExport
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ImageSizeControl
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
        Me.cbScaleInnerGraph = New System.Windows.Forms.CheckBox()
        Me.rbCustom = New System.Windows.Forms.RadioButton()
        Me.rbPreDef = New System.Windows.Forms.RadioButton()
        Me.CbResolutions = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.CustomSizeControl1 = New prilarix.jwGraph.UserInterface.Forms.GraphImageExport.CustomSizeControl()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'cbScaleInnerGraph
        '
        Me.cbScaleInnerGraph.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.cbScaleInnerGraph, 2)
        Me.cbScaleInnerGraph.Location = New System.Drawing.Point(3, 111)
        Me.cbScaleInnerGraph.Name = "cbScaleInnerGraph"
        Me.cbScaleInnerGraph.Size = New System.Drawing.Size(244, 17)
        Me.cbScaleInnerGraph.TabIndex = 11
        Me.cbScaleInnerGraph.Text = "Apply size to inner graph instead of total image"
        Me.cbScaleInnerGraph.UseVisualStyleBackColor = True
        '
        'rbCustom
        '
        Me.rbCustom.AutoSize = True
        Me.rbCustom.Location = New System.Drawing.Point(3, 30)
        Me.rbCustom.Name = "rbCustom"
        Me.rbCustom.Size = New System.Drawing.Size(63, 17)
        Me.rbCustom.TabIndex = 9
        Me.rbCustom.Text = "Custom:"
        Me.rbCustom.UseVisualStyleBackColor = True
        '
        'rbPreDef
        '
        Me.rbPreDef.AutoSize = True
        Me.rbPreDef.Checked = True
        Me.rbPreDef.Location = New System.Drawing.Point(3, 3)
        Me.rbPreDef.Name = "rbPreDef"
        Me.rbPreDef.Size = New System.Drawing.Size(82, 17)
        Me.rbPreDef.TabIndex = 7
        Me.rbPreDef.TabStop = True
        Me.rbPreDef.Text = "Pre-defined:"
        Me.rbPreDef.UseVisualStyleBackColor = True
        '
        'CbResolutions
        '
        Me.CbResolutions.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbResolutions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbResolutions.DropDownWidth = 200
        Me.CbResolutions.FormattingEnabled = True
        Me.CbResolutions.Items.AddRange(New Object() {"Current size: {SIZE}", "320x240 (4:3)", "640x480 (4:3)", "800x600 (4:3)", "1024x768 (4:3)", "1280x720 (720p, 16:9)", "1280x800 (16:10)", "1280x1024 (4:3)", "1600x900 (16:9)", "1600x1200 (4:3)", "1680x1050 (16:10)", "1920x1080 (1080p, 16:9)", "2048x1536 (4:3)", "3840x2160 (4K, 16:9)", "4000x3000 (4:3)"})
        Me.CbResolutions.Location = New System.Drawing.Point(91, 3)
        Me.CbResolutions.Name = "CbResolutions"
        Me.CbResolutions.Size = New System.Drawing.Size(191, 21)
        Me.CbResolutions.TabIndex = 8
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.rbPreDef, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cbScaleInnerGraph, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.CbResolutions, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbCustom, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.CustomSizeControl1, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(285, 177)
        Me.TableLayoutPanel1.TabIndex = 12
        '
        'CustomSizeControl1
        '
        Me.CustomSizeControl1.CustomSize = New System.Drawing.Size(1024, 768)
        Me.CustomSizeControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CustomSizeControl1.Location = New System.Drawing.Point(91, 30)
        Me.CustomSizeControl1.LockAspectRatio = False
        Me.CustomSizeControl1.Name = "CustomSizeControl1"
        Me.CustomSizeControl1.Size = New System.Drawing.Size(191, 75)
        Me.CustomSizeControl1.TabIndex = 12
        '
        'ImageSizeControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "ImageSizeControl"
        Me.Size = New System.Drawing.Size(285, 177)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents cbScaleInnerGraph As CheckBox
    Private WithEvents rbCustom As RadioButton
    Private WithEvents rbPreDef As RadioButton
    Private WithEvents CbResolutions As ComboBox
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents CustomSizeControl1 As CustomSizeControl
End Class
End Namespace
