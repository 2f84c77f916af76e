Namespace LanteTixUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmEveryNthInput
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
        Me.NumNth = New System.Windows.Forms.NumericUpDown()
        Me.NumOffset = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BtnOK = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.BtnCancel = New System.Windows.Forms.Button()
        Me.RbUntick = New System.Windows.Forms.RadioButton()
        Me.RbTick = New System.Windows.Forms.RadioButton()
        CType(Me.NumNth, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumOffset, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'NumNth
        '
        Me.NumNth.Location = New System.Drawing.Point(48, 8)
        Me.NumNth.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumNth.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.NumNth.Name = "NumNth"
        Me.NumNth.Size = New System.Drawing.Size(149, 20)
        Me.NumNth.TabIndex = 0
        Me.NumNth.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'NumOffset
        '
        Me.NumOffset.Location = New System.Drawing.Point(48, 34)
        Me.NumOffset.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumOffset.Name = "NumOffset"
        Me.NumOffset.Size = New System.Drawing.Size(149, 20)
        Me.NumOffset.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Nth:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(4, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Offset:"
        '
        'BtnOK
        '
        Me.BtnOK.Location = New System.Drawing.Point(25, 85)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Size = New System.Drawing.Size(75, 23)
        Me.BtnOK.TabIndex = 4
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.BtnCancel)
        Me.Panel1.Controls.Add(Me.RbUntick)
        Me.Panel1.Controls.Add(Me.RbTick)
        Me.Panel1.Controls.Add(Me.NumNth)
        Me.Panel1.Controls.Add(Me.BtnOK)
        Me.Panel1.Controls.Add(Me.NumOffset)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(211, 121)
        Me.Panel1.TabIndex = 5
        '
        'BtnCancel
        '
        Me.BtnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BtnCancel.Location = New System.Drawing.Point(106, 85)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Size = New System.Drawing.Size(75, 23)
        Me.BtnCancel.TabIndex = 7
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'RbUntick
        '
        Me.RbUntick.AutoSize = True
        Me.RbUntick.Location = New System.Drawing.Point(101, 60)
        Me.RbUntick.Name = "RbUntick"
        Me.RbUntick.Size = New System.Drawing.Size(56, 17)
        Me.RbUntick.TabIndex = 6
        Me.RbUntick.Text = "Untick"
        Me.RbUntick.UseVisualStyleBackColor = True
        '
        'RbTick
        '
        Me.RbTick.AutoSize = True
        Me.RbTick.Checked = True
        Me.RbTick.Location = New System.Drawing.Point(49, 60)
        Me.RbTick.Name = "RbTick"
        Me.RbTick.Size = New System.Drawing.Size(46, 17)
        Me.RbTick.TabIndex = 5
        Me.RbTick.TabStop = True
        Me.RbTick.Text = "Tick"
        Me.RbTick.UseVisualStyleBackColor = True
        '
        'FrmEveryNthInput
        '
        Me.AcceptButton = Me.BtnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BtnCancel
        Me.ClientSize = New System.Drawing.Size(211, 121)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "FrmEveryNthInput"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Tick every Nth"
        CType(Me.NumNth, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumOffset, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents NumNth As NumericUpDown
    Private WithEvents NumOffset As NumericUpDown
    Private WithEvents Label1 As Label
    Private WithEvents Label2 As Label
    Private WithEvents BtnOK As Button
    Private WithEvents Panel1 As Panel
    Private WithEvents BtnCancel As Button
    Private WithEvents RbUntick As RadioButton
    Private WithEvents RbTick As RadioButton
End Class
End Namespace
