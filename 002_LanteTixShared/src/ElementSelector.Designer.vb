<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ElementSelector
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
        Me.EquivalentCircuitPreview1 = New quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview()
        Me.lblStep = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.cbGroups = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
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
        Me.lblStep.Size = New System.Drawing.Size(200, 20)
        Me.lblStep.TabIndex = 1
        Me.lblStep.Text = "2. Now click on an element:"
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(85, 212)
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
        Me.btnCancel.Location = New System.Drawing.Point(183, 212)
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
        'ElementSelector
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(370, 255)
        Me.Controls.Add(Me.EquivalentCircuitPreview1)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.lblStep)
        Me.Controls.Add(Me.cbGroups)
        Me.Controls.Add(Me.Label3)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Location = New System.Drawing.Point(0, 0)
        Me.MinimumSize = New System.Drawing.Size(370, 243)
        Me.Name = "ElementSelector"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.Text = "Element Selector"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents EquivalentCircuitPreview1 As quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview
    Friend WithEvents lblStep As Label
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents cbGroups As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
