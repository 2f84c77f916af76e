Namespace EISModels.Controls.ModelLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelLibraryDisplay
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.ModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbAddModel = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbRemoveModels = New System.Windows.Forms.ToolStripMenuItem()
        Me.ListAllModelsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tcGroups = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmsModel = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.RemoveToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditModelToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbCopyComments = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.MenuStrip1.SuspendLayout()
        Me.tcGroups.SuspendLayout()
        Me.cmsModel.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Font = New System.Drawing.Font("Segoe UI", 7.0!)
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ModelToolStripMenuItem, Me.ListAllModelsToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(581, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'ModelToolStripMenuItem
        '
        Me.ModelToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbAddModel, Me.tsbRemoveModels})
        Me.ModelToolStripMenuItem.ForeColor = System.Drawing.Color.MediumBlue
        Me.ModelToolStripMenuItem.Name = "ModelToolStripMenuItem"
        Me.ModelToolStripMenuItem.Size = New System.Drawing.Size(74, 20)
        Me.ModelToolStripMenuItem.Text = "Model library"
        '
        'tsbAddModel
        '
        Me.tsbAddModel.Name = "tsbAddModel"
        Me.tsbAddModel.Size = New System.Drawing.Size(180, 22)
        Me.tsbAddModel.Text = "Add model to library"
        '
        'tsbRemoveModels
        '
        Me.tsbRemoveModels.Name = "tsbRemoveModels"
        Me.tsbRemoveModels.Size = New System.Drawing.Size(180, 22)
        Me.tsbRemoveModels.Text = "Remove models"
        '
        'ListAllModelsToolStripMenuItem
        '
        Me.ListAllModelsToolStripMenuItem.ForeColor = System.Drawing.Color.MediumBlue
        Me.ListAllModelsToolStripMenuItem.Name = "ListAllModelsToolStripMenuItem"
        Me.ListAllModelsToolStripMenuItem.Size = New System.Drawing.Size(78, 20)
        Me.ListAllModelsToolStripMenuItem.Text = "List all models"
        '
        'tcGroups
        '
        Me.tcGroups.Controls.Add(Me.TabPage1)
        Me.tcGroups.Controls.Add(Me.TabPage2)
        Me.tcGroups.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tcGroups.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.0!)
        Me.tcGroups.Location = New System.Drawing.Point(0, 24)
        Me.tcGroups.Name = "tcGroups"
        Me.tcGroups.SelectedIndex = 0
        Me.tcGroups.Size = New System.Drawing.Size(581, 171)
        Me.tcGroups.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Location = New System.Drawing.Point(4, 21)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(573, 146)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "TabPage1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 21)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(573, 146)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "TabPage2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmsModel
        '
        Me.cmsModel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.RemoveToolStripMenuItem, Me.EditModelToolStripMenuItem, Me.tsbCopyComments})
        Me.cmsModel.Name = "cmsModel"
        Me.cmsModel.Size = New System.Drawing.Size(163, 70)
        '
        'RemoveToolStripMenuItem
        '
        Me.RemoveToolStripMenuItem.Name = "RemoveToolStripMenuItem"
        Me.RemoveToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.RemoveToolStripMenuItem.Text = "Remove..."
        '
        'EditModelToolStripMenuItem
        '
        Me.EditModelToolStripMenuItem.Name = "EditModelToolStripMenuItem"
        Me.EditModelToolStripMenuItem.Size = New System.Drawing.Size(162, 22)
        Me.EditModelToolStripMenuItem.Text = "Edit model..."
        '
        'tsbCopyComments
        '
        Me.tsbCopyComments.Name = "tsbCopyComments"
        Me.tsbCopyComments.Size = New System.Drawing.Size(162, 22)
        Me.tsbCopyComments.Text = "Copy comments"
        '
        'ModelLibraryDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.tcGroups)
        Me.Controls.Add(Me.MenuStrip1)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "ModelLibraryDisplay"
        Me.Size = New System.Drawing.Size(581, 195)
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.tcGroups.ResumeLayout(False)
        Me.cmsModel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents ModelToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents tsbAddModel As ToolStripMenuItem
    Friend WithEvents tcGroups As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents tsbRemoveModels As ToolStripMenuItem
    Friend WithEvents cmsModel As ContextMenuStrip
    Friend WithEvents RemoveToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents tsbCopyComments As ToolStripMenuItem
    Friend WithEvents ListAllModelsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents EditModelToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
