Namespace UserInterface.Forms.GraphImageExport
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomSizeControl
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
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.cbLockAR = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tbHeight = New prilarix.Tools.Controls.NumericInputbox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.tbWidth = New prilarix.Tools.Controls.NumericInputbox()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.cbLockAR, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.tbHeight, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.tbWidth, 1, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(173, 75)
        Me.TableLayoutPanel2.TabIndex = 11
        '
        'cbLockAR
        '
        Me.cbLockAR.AutoSize = True
        Me.TableLayoutPanel2.SetColumnSpan(Me.cbLockAR, 2)
        Me.cbLockAR.Location = New System.Drawing.Point(3, 55)
        Me.cbLockAR.Name = "cbLockAR"
        Me.cbLockAR.Size = New System.Drawing.Size(108, 17)
        Me.cbLockAR.TabIndex = 2
        Me.cbLockAR.Text = "Lock aspect ratio"
        Me.cbLockAR.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 6)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Width:"
        '
        'tbHeight
        '
        Me.tbHeight.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbHeight.ChangeBackcolor = False
        Me.tbHeight.ChangeForecolor = True
        Me.tbHeight.ForeColor = System.Drawing.Color.Green
        Me.tbHeight.FormatString = "G"
        Me.tbHeight.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.tbHeight.InvalidForeColor = System.Drawing.Color.Red
        Me.tbHeight.Location = New System.Drawing.Point(50, 29)
        Me.tbHeight.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tbHeight.Maximum = 20000.0R
        Me.tbHeight.Minimum = 10.0R
        Me.tbHeight.Name = "tbHeight"
        Me.tbHeight.Size = New System.Drawing.Size(123, 20)
        Me.tbHeight.TabIndex = 1
        Me.tbHeight.Text = "768"
        Me.tbHeight.ValidBackColor = System.Drawing.Color.White
        Me.tbHeight.ValidForeColor = System.Drawing.Color.Green
        Me.tbHeight.Value = 768.0R
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 32)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(41, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Height:"
        '
        'tbWidth
        '
        Me.tbWidth.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbWidth.ChangeBackcolor = False
        Me.tbWidth.ChangeForecolor = True
        Me.tbWidth.ForeColor = System.Drawing.Color.Green
        Me.tbWidth.FormatString = "G"
        Me.tbWidth.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.tbWidth.InvalidForeColor = System.Drawing.Color.Red
        Me.tbWidth.Location = New System.Drawing.Point(50, 3)
        Me.tbWidth.Margin = New System.Windows.Forms.Padding(3, 3, 0, 3)
        Me.tbWidth.Maximum = 20000.0R
        Me.tbWidth.Minimum = 10.0R
        Me.tbWidth.Name = "tbWidth"
        Me.tbWidth.Size = New System.Drawing.Size(123, 20)
        Me.tbWidth.TabIndex = 0
        Me.tbWidth.Text = "1024"
        Me.tbWidth.ValidBackColor = System.Drawing.Color.White
        Me.tbWidth.ValidForeColor = System.Drawing.Color.Green
        Me.tbWidth.Value = 1024.0R
        '
        'CustomSizeControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.Name = "CustomSizeControl"
        Me.Size = New System.Drawing.Size(173, 75)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel2 As TableLayoutPanel
    Private WithEvents cbLockAR As CheckBox
    Private WithEvents Label1 As Label
    Private WithEvents tbHeight As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents Label2 As Label
    Private WithEvents tbWidth As prilarix.Tools.Controls.NumericInputbox
End Class
End Namespace
