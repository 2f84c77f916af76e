Namespace UserInterface.Forms.AxisLayout
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
<Global.System.ComponentModel.Designer(GetType(prilarix.Tools.Controls.FixedHeightDesigner))> _
Partial Friend Class TickLabelFormatControl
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rbExponential = New System.Windows.Forms.RadioButton()
        Me.rbEngineering = New System.Windows.Forms.RadioButton()
        Me.rbScientific = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbExponential, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbEngineering, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.rbScientific, 2, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(340, 23)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(63, 13)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Tick format:"
        '
        'rbExponential
        '
        Me.rbExponential.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbExponential.AutoSize = True
        Me.rbExponential.Location = New System.Drawing.Point(72, 3)
        Me.rbExponential.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.rbExponential.Name = "rbExponential"
        Me.rbExponential.Size = New System.Drawing.Size(80, 17)
        Me.rbExponential.TabIndex = 60
        Me.rbExponential.TabStop = True
        Me.rbExponential.Text = "Exponential"
        Me.rbExponential.UseVisualStyleBackColor = True
        '
        'rbEngineering
        '
        Me.rbEngineering.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbEngineering.AutoSize = True
        Me.rbEngineering.Location = New System.Drawing.Point(232, 3)
        Me.rbEngineering.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.rbEngineering.Name = "rbEngineering"
        Me.rbEngineering.Size = New System.Drawing.Size(81, 17)
        Me.rbEngineering.TabIndex = 62
        Me.rbEngineering.TabStop = True
        Me.rbEngineering.Text = "Engineering"
        Me.rbEngineering.UseVisualStyleBackColor = True
        '
        'rbScientific
        '
        Me.rbScientific.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rbScientific.AutoSize = True
        Me.rbScientific.Location = New System.Drawing.Point(158, 3)
        Me.rbScientific.Margin = New System.Windows.Forms.Padding(3, 0, 3, 0)
        Me.rbScientific.Name = "rbScientific"
        Me.rbScientific.Size = New System.Drawing.Size(68, 17)
        Me.rbScientific.TabIndex = 61
        Me.rbScientific.TabStop = True
        Me.rbScientific.Text = "Scientific"
        Me.rbScientific.UseVisualStyleBackColor = True
        '
        'TickLabelFormatControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "TickLabelFormatControl"
        Me.Size = New System.Drawing.Size(340, 23)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents rbEngineering As RadioButton
    Private WithEvents rbScientific As RadioButton
    Private WithEvents rbExponential As RadioButton
    Private WithEvents Label1 As Label
End Class
End Namespace
