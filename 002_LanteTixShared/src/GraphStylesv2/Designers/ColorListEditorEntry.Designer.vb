Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ColorListEditorEntry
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
        Me.ColorEditor1 = New prilarix.jwGraph.UserInterface.ColorEditor()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'ColorEditor1
        '
        Me.ColorEditor1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ColorEditor1.Location = New System.Drawing.Point(14, 0)
        Me.ColorEditor1.Name = "ColorEditor1"
        Me.ColorEditor1.SelectedColor = System.Drawing.Color.FromArgb(CType(CType(100, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ColorEditor1.Size = New System.Drawing.Size(169, 28)
        Me.ColorEditor1.TabIndex = 1
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Dock = System.Windows.Forms.DockStyle.Left
        Me.RadioButton1.Location = New System.Drawing.Point(0, 0)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(14, 28)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'ColorListEditorEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ColorEditor1)
        Me.Controls.Add(Me.RadioButton1)
        Me.Name = "ColorListEditorEntry"
        Me.Size = New System.Drawing.Size(183, 28)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private WithEvents ColorEditor1 As prilarix.jwGraph.UserInterface.ColorEditor
    Private WithEvents RadioButton1 As System.Windows.Forms.RadioButton

End Class
End Namespace
