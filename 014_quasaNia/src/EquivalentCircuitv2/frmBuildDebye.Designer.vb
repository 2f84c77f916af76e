Namespace EquivalentCircuitv2
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuildDebye
    Inherits System.Windows.Forms.Form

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
        Me.cbCInf = New System.Windows.Forms.CheckBox()
        Me.cbCond = New System.Windows.Forms.CheckBox()
        Me.numNHV = New System.Windows.Forms.NumericUpDown()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblNCO = New System.Windows.Forms.Label()
        Me.numNCO = New System.Windows.Forms.NumericUpDown()
        Me.lblNCD = New System.Windows.Forms.Label()
        Me.numNCD = New System.Windows.Forms.NumericUpDown()
        Me.pbFormula = New System.Windows.Forms.PictureBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        CType(Me.numNHV, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNCO, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.numNCD, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pbFormula, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cbCInf
        '
        Me.cbCInf.AutoSize = True
        Me.cbCInf.Checked = True
        Me.cbCInf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cbCInf.Location = New System.Drawing.Point(13, 130)
        Me.cbCInf.Name = "cbCInf"
        Me.cbCInf.Size = New System.Drawing.Size(117, 17)
        Me.cbCInf.TabIndex = 0
        Me.cbCInf.Text = "Include C_inf term?"
        Me.cbCInf.UseVisualStyleBackColor = True
        '
        'cbCond
        '
        Me.cbCond.AutoSize = True
        Me.cbCond.Location = New System.Drawing.Point(156, 129)
        Me.cbCond.Name = "cbCond"
        Me.cbCond.Size = New System.Drawing.Size(155, 17)
        Me.cbCond.TabIndex = 1
        Me.cbCond.Text = "Include Conductivity Term?"
        Me.cbCond.UseVisualStyleBackColor = True
        '
        'numNHV
        '
        Me.numNHV.Location = New System.Drawing.Point(13, 52)
        Me.numNHV.Name = "numNHV"
        Me.numNHV.Size = New System.Drawing.Size(40, 20)
        Me.numNHV.TabIndex = 2
        Me.numNHV.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(59, 54)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(119, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Havriliak-Negami Terms"
        '
        'lblNCO
        '
        Me.lblNCO.AutoSize = True
        Me.lblNCO.Location = New System.Drawing.Point(59, 80)
        Me.lblNCO.Name = "lblNCO"
        Me.lblNCO.Size = New System.Drawing.Size(84, 13)
        Me.lblNCO.TabIndex = 5
        Me.lblNCO.Text = "Cole-Cole Terms"
        '
        'numNCO
        '
        Me.numNCO.Location = New System.Drawing.Point(13, 78)
        Me.numNCO.Name = "numNCO"
        Me.numNCO.Size = New System.Drawing.Size(40, 20)
        Me.numNCO.TabIndex = 4
        '
        'lblNCD
        '
        Me.lblNCD.AutoSize = True
        Me.lblNCD.Location = New System.Drawing.Point(59, 106)
        Me.lblNCD.Name = "lblNCD"
        Me.lblNCD.Size = New System.Drawing.Size(108, 13)
        Me.lblNCD.TabIndex = 7
        Me.lblNCD.Text = "Cole-Davidson Terms"
        '
        'numNCD
        '
        Me.numNCD.Location = New System.Drawing.Point(13, 104)
        Me.numNCD.Name = "numNCD"
        Me.numNCD.Size = New System.Drawing.Size(40, 20)
        Me.numNCD.TabIndex = 6
        '
        'pbFormula
        '
        Me.pbFormula.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pbFormula.BackColor = System.Drawing.Color.White
        Me.pbFormula.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pbFormula.Location = New System.Drawing.Point(13, 177)
        Me.pbFormula.Name = "pbFormula"
        Me.pbFormula.Padding = New System.Windows.Forms.Padding(5)
        Me.pbFormula.Size = New System.Drawing.Size(480, 76)
        Me.pbFormula.TabIndex = 8
        Me.pbFormula.TabStop = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(9, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(176, 22)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Build a Debye-Model"
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Image = My.Resources.ArrowSingleRightSmall
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(144, 270)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(105, 27)
        Me.btnOk.TabIndex = 10
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(255, 270)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 27)
        Me.btnCancel.TabIndex = 11
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 161)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(47, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Formula:"
        '
        'frmBuildDebye
        '
        Me.AcceptButton = Me.btnOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(505, 309)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnOk)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.pbFormula)
        Me.Controls.Add(Me.lblNCD)
        Me.Controls.Add(Me.numNCD)
        Me.Controls.Add(Me.lblNCO)
        Me.Controls.Add(Me.numNCO)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.numNHV)
        Me.Controls.Add(Me.cbCond)
        Me.Controls.Add(Me.cbCInf)
        Me.MaximizeBox = False
        Me.Name = "frmBuildDebye"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Build a Debye Model"
        CType(Me.numNHV, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNCO, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.numNCD, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pbFormula, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cbCInf As CheckBox
    Friend WithEvents cbCond As CheckBox
    Friend WithEvents numNHV As NumericUpDown
    Friend WithEvents Label1 As Label
    Friend WithEvents lblNCO As Label
    Friend WithEvents numNCO As NumericUpDown
    Friend WithEvents lblNCD As Label
    Friend WithEvents numNCD As NumericUpDown
    Friend WithEvents pbFormula As PictureBox
    Friend WithEvents Label4 As Label
    Friend WithEvents btnOk As Button
    Friend WithEvents btnCancel As Button
    Friend WithEvents Label2 As Label
End Class
End Namespace
