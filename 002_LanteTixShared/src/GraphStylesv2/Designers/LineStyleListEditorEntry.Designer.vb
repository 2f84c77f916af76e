Namespace GraphStylesv2.Designers
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class LineStyleListEditorEntry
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
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.CbItems = New LanteTix_Shared.GraphStylesv2.Designers.LineDashStyleCombobox()
        Me.PbPreview = New System.Windows.Forms.PictureBox()
        CType(Me.PbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        'CbItems
        '
        Me.CbItems.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.CbItems.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CbItems.FormattingEnabled = True
        Me.CbItems.Items.AddRange(New Object() {"Solid", "Dash", "Dot", "DashDot", "DashDotDot"})
        Me.CbItems.Location = New System.Drawing.Point(20, 4)
        Me.CbItems.Name = "CbItems"
        Me.CbItems.Size = New System.Drawing.Size(135, 21)
        Me.CbItems.TabIndex = 1
        Me.CbItems.Value = LanteTix_Shared.GraphStylesv2.LineDashStyle.Solid
        '
        'PbPreview
        '
        Me.PbPreview.Dock = System.Windows.Forms.DockStyle.Right
        Me.PbPreview.Location = New System.Drawing.Point(161, 0)
        Me.PbPreview.Name = "PbPreview"
        Me.PbPreview.Size = New System.Drawing.Size(80, 28)
        Me.PbPreview.TabIndex = 3
        Me.PbPreview.TabStop = False
        '
        'LineStyleListEditorEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CbItems)
        Me.Controls.Add(Me.RadioButton1)
        Me.Controls.Add(Me.PbPreview)
        Me.Name = "LineStyleListEditorEntry"
        Me.Size = New System.Drawing.Size(241, 28)
        CType(Me.PbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Private WithEvents RadioButton1 As RadioButton
    Friend WithEvents CbItems As LineDashStyleCombobox
    Friend WithEvents PbPreview As PictureBox
End Class
End Namespace
