Namespace UserInterface
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaddingDisplayEditor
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
        Me.LblCurrentValue = New System.Windows.Forms.Label()
        Me.BtnSet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'LblCurrentValue
        '
        Me.LblCurrentValue.AutoEllipsis = True
        Me.LblCurrentValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LblCurrentValue.Location = New System.Drawing.Point(0, 0)
        Me.LblCurrentValue.Name = "LblCurrentValue"
        Me.LblCurrentValue.Size = New System.Drawing.Size(99, 25)
        Me.LblCurrentValue.TabIndex = 0
        Me.LblCurrentValue.Text = "999, 999, 999, 999"
        Me.LblCurrentValue.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'BtnSet
        '
        Me.BtnSet.Dock = System.Windows.Forms.DockStyle.Right
        Me.BtnSet.Location = New System.Drawing.Point(99, 0)
        Me.BtnSet.Name = "BtnSet"
        Me.BtnSet.Size = New System.Drawing.Size(27, 25)
        Me.BtnSet.TabIndex = 1
        Me.BtnSet.Text = "..."
        Me.BtnSet.UseVisualStyleBackColor = True
        '
        'PaddingDisplayEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.LblCurrentValue)
        Me.Controls.Add(Me.BtnSet)
        Me.Name = "PaddingDisplayEditor"
        Me.Size = New System.Drawing.Size(126, 25)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents LblCurrentValue As Label
    Friend WithEvents BtnSet As Button
End Class
End Namespace
