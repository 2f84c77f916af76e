Namespace LanteTixUI.ModelStyler
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelStyler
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
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.GroupBox3 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.PropertyGrid1 = New System.Windows.Forms.PropertyGrid()
        Me.lblSelectedElement = New System.Windows.Forms.Label()
        Me.Splitter2 = New System.Windows.Forms.Splitter()
        Me.GroupBox2 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.GroupBox1 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.lblSelectedCircuit = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnSelectCircuit = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.GroupBox4 = New LanteTix_Shared.UserInterface.ForeColorGroupbox()
        Me.btnFile = New System.Windows.Forms.Button()
        Me.btnSetDefaults = New System.Windows.Forms.Button()
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnSpreadStyles = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.EquivalentCircuitPreview1 = New quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview()
        Me.Splitter1 = New System.Windows.Forms.Splitter()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.StylesFromThisElementToAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElementTintsToCableColorToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DescriptionColorsToElementTintsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ElementsTintsToDescriptionColorsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContextMenuStrip2 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.SaveStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadStyleToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        Me.ContextMenuStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Splitter2)
        Me.Panel1.Controls.Add(Me.GroupBox2)
        Me.Panel1.Controls.Add(Me.GroupBox1)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel1.Size = New System.Drawing.Size(250, 578)
        Me.Panel1.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.GroupBox3)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(5, 232)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Padding = New System.Windows.Forms.Padding(0, 3, 0, 0)
        Me.Panel3.Size = New System.Drawing.Size(240, 258)
        Me.Panel3.TabIndex = 3
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PropertyGrid1)
        Me.GroupBox3.Controls.Add(Me.lblSelectedElement)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(0, 3)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(240, 255)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Element settings"
        '
        'PropertyGrid1
        '
        Me.PropertyGrid1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PropertyGrid1.Location = New System.Drawing.Point(3, 29)
        Me.PropertyGrid1.Name = "PropertyGrid1"
        Me.PropertyGrid1.Size = New System.Drawing.Size(234, 223)
        Me.PropertyGrid1.TabIndex = 0
        '
        'lblSelectedElement
        '
        Me.lblSelectedElement.AutoSize = True
        Me.lblSelectedElement.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblSelectedElement.Location = New System.Drawing.Point(3, 16)
        Me.lblSelectedElement.Name = "lblSelectedElement"
        Me.lblSelectedElement.Size = New System.Drawing.Size(107, 13)
        Me.lblSelectedElement.TabIndex = 1
        Me.lblSelectedElement.Text = "No element selected."
        '
        'Splitter2
        '
        Me.Splitter2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter2.Dock = System.Windows.Forms.DockStyle.Top
        Me.Splitter2.Location = New System.Drawing.Point(5, 227)
        Me.Splitter2.Name = "Splitter2"
        Me.Splitter2.Size = New System.Drawing.Size(240, 5)
        Me.Splitter2.TabIndex = 1
        Me.Splitter2.TabStop = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox2.Location = New System.Drawing.Point(5, 90)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(240, 137)
        Me.GroupBox2.TabIndex = 1
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Select element"
        '
        'ListBox1
        '
        Me.ListBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.IntegralHeight = False
        Me.ListBox1.Location = New System.Drawing.Point(3, 16)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(234, 118)
        Me.ListBox1.TabIndex = 0
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblSelectedCircuit)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.btnSelectCircuit)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Top
        Me.GroupBox1.Location = New System.Drawing.Point(5, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(240, 85)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Select Model"
        '
        'lblSelectedCircuit
        '
        Me.lblSelectedCircuit.AutoSize = True
        Me.lblSelectedCircuit.Location = New System.Drawing.Point(9, 58)
        Me.lblSelectedCircuit.Name = "lblSelectedCircuit"
        Me.lblSelectedCircuit.Size = New System.Drawing.Size(31, 13)
        Me.lblSelectedCircuit.TabIndex = 2
        Me.lblSelectedCircuit.Text = "none"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 45)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Selected:"
        '
        'btnSelectCircuit
        '
        Me.btnSelectCircuit.Location = New System.Drawing.Point(6, 19)
        Me.btnSelectCircuit.Name = "btnSelectCircuit"
        Me.btnSelectCircuit.Size = New System.Drawing.Size(104, 23)
        Me.btnSelectCircuit.TabIndex = 0
        Me.btnSelectCircuit.Text = "Select a Model"
        Me.btnSelectCircuit.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.GroupBox4)
        Me.Panel4.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel4.Location = New System.Drawing.Point(5, 490)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(240, 83)
        Me.Panel4.TabIndex = 4
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.btnFile)
        Me.GroupBox4.Controls.Add(Me.btnSetDefaults)
        Me.GroupBox4.Controls.Add(Me.btnExport)
        Me.GroupBox4.Controls.Add(Me.btnSpreadStyles)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(0, 0)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(240, 83)
        Me.GroupBox4.TabIndex = 0
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Actions"
        '
        'btnFile
        '
        Me.btnFile.Location = New System.Drawing.Point(116, 48)
        Me.btnFile.Name = "btnFile"
        Me.btnFile.Size = New System.Drawing.Size(104, 23)
        Me.btnFile.TabIndex = 3
        Me.btnFile.Text = "File..."
        Me.btnFile.UseVisualStyleBackColor = True
        '
        'btnSetDefaults
        '
        Me.btnSetDefaults.Location = New System.Drawing.Point(116, 19)
        Me.btnSetDefaults.Name = "btnSetDefaults"
        Me.btnSetDefaults.Size = New System.Drawing.Size(104, 23)
        Me.btnSetDefaults.TabIndex = 2
        Me.btnSetDefaults.Text = "Reset to Default"
        Me.btnSetDefaults.UseVisualStyleBackColor = True
        '
        'btnExport
        '
        Me.btnExport.Location = New System.Drawing.Point(6, 48)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(104, 23)
        Me.btnExport.TabIndex = 1
        Me.btnExport.Text = "Export Image"
        Me.btnExport.UseVisualStyleBackColor = True
        '
        'btnSpreadStyles
        '
        Me.btnSpreadStyles.Location = New System.Drawing.Point(6, 19)
        Me.btnSpreadStyles.Name = "btnSpreadStyles"
        Me.btnSpreadStyles.Size = New System.Drawing.Size(104, 23)
        Me.btnSpreadStyles.TabIndex = 0
        Me.btnSpreadStyles.Text = "Spread Styles..."
        Me.btnSpreadStyles.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.EquivalentCircuitPreview1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(250, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(5)
        Me.Panel2.Size = New System.Drawing.Size(452, 578)
        Me.Panel2.TabIndex = 1
        '
        'EquivalentCircuitPreview1
        '
        Me.EquivalentCircuitPreview1.ChainOverride = Nothing
        Me.EquivalentCircuitPreview1.Circuit = ""
        Me.EquivalentCircuitPreview1.CircuitBackColor = System.Drawing.Color.GhostWhite
        Me.EquivalentCircuitPreview1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.EquivalentCircuitPreview1.Location = New System.Drawing.Point(5, 5)
        Me.EquivalentCircuitPreview1.Name = "EquivalentCircuitPreview1"
        Me.EquivalentCircuitPreview1.Provider = Nothing
        Me.EquivalentCircuitPreview1.ShowFailCircuit = False
        Me.EquivalentCircuitPreview1.ShowNames = False
        Me.EquivalentCircuitPreview1.Size = New System.Drawing.Size(442, 568)
        Me.EquivalentCircuitPreview1.TabIndex = 0
        '
        'Splitter1
        '
        Me.Splitter1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Splitter1.Location = New System.Drawing.Point(250, 0)
        Me.Splitter1.Name = "Splitter1"
        Me.Splitter1.Size = New System.Drawing.Size(5, 578)
        Me.Splitter1.TabIndex = 0
        Me.Splitter1.TabStop = False
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.StylesFromThisElementToAllToolStripMenuItem, Me.ElementTintsToCableColorToolStripMenuItem, Me.DescriptionColorsToElementTintsToolStripMenuItem, Me.ElementsTintsToDescriptionColorsToolStripMenuItem})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(289, 92)
        '
        'StylesFromThisElementToAllToolStripMenuItem
        '
        Me.StylesFromThisElementToAllToolStripMenuItem.Name = "StylesFromThisElementToAllToolStripMenuItem"
        Me.StylesFromThisElementToAllToolStripMenuItem.Size = New System.Drawing.Size(293, 22)
        Me.StylesFromThisElementToAllToolStripMenuItem.Text = "Apply this element style to all elements"
        '
        'ElementTintsToCableColorToolStripMenuItem
        '
        Me.ElementTintsToCableColorToolStripMenuItem.Name = "ElementTintsToCableColorToolStripMenuItem"
        Me.ElementTintsToCableColorToolStripMenuItem.Size = New System.Drawing.Size(293, 22)
        Me.ElementTintsToCableColorToolStripMenuItem.Text = "Apply cable color to all element tints"
        '
        'DescriptionColorsToElementTintsToolStripMenuItem
        '
        Me.DescriptionColorsToElementTintsToolStripMenuItem.Name = "DescriptionColorsToElementTintsToolStripMenuItem"
        Me.DescriptionColorsToElementTintsToolStripMenuItem.Size = New System.Drawing.Size(293, 22)
        Me.DescriptionColorsToElementTintsToolStripMenuItem.Text = "Apply element tints to description colors"
        '
        'ElementsTintsToDescriptionColorsToolStripMenuItem
        '
        Me.ElementsTintsToDescriptionColorsToolStripMenuItem.Name = "ElementsTintsToDescriptionColorsToolStripMenuItem"
        Me.ElementsTintsToDescriptionColorsToolStripMenuItem.Size = New System.Drawing.Size(288, 22)
        Me.ElementsTintsToDescriptionColorsToolStripMenuItem.Text = "Apply description colors to element tints"
        '
        'ContextMenuStrip2
        '
        Me.ContextMenuStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.SaveStyleToolStripMenuItem, Me.LoadStyleToolStripMenuItem})
        Me.ContextMenuStrip2.Name = "ContextMenuStrip2"
        Me.ContextMenuStrip2.Size = New System.Drawing.Size(128, 48)
        '
        'SaveStyleToolStripMenuItem
        '
        Me.SaveStyleToolStripMenuItem.Name = "SaveStyleToolStripMenuItem"
        Me.SaveStyleToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.SaveStyleToolStripMenuItem.Text = "Save style"
        '
        'LoadStyleToolStripMenuItem
        '
        Me.LoadStyleToolStripMenuItem.Name = "LoadStyleToolStripMenuItem"
        Me.LoadStyleToolStripMenuItem.Size = New System.Drawing.Size(127, 22)
        Me.LoadStyleToolStripMenuItem.Text = "Load style"
        '
        'ModelStyler
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Splitter1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "ModelStyler"
        Me.Size = New System.Drawing.Size(702, 578)
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ContextMenuStrip1.ResumeLayout(False)
        Me.ContextMenuStrip2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Panel
    Friend WithEvents GroupBox1 As UserInterface.ForeColorGroupbox
    Friend WithEvents lblSelectedCircuit As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents btnSelectCircuit As Button
    Friend WithEvents Panel2 As Panel
    Friend WithEvents GroupBox3 As UserInterface.ForeColorGroupbox
    Friend WithEvents GroupBox2 As UserInterface.ForeColorGroupbox
    Friend WithEvents ListBox1 As ListBox
    Friend WithEvents PropertyGrid1 As PropertyGrid
    Friend WithEvents Splitter1 As Splitter
    Friend WithEvents Splitter2 As Splitter
    Friend WithEvents EquivalentCircuitPreview1 As quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview
    Friend WithEvents Panel3 As Panel
    Friend WithEvents lblSelectedElement As Label
    Friend WithEvents Panel4 As Panel
    Friend WithEvents GroupBox4 As UserInterface.ForeColorGroupbox
    Friend WithEvents btnExport As Button
    Friend WithEvents btnSpreadStyles As Button
    Friend WithEvents ContextMenuStrip1 As ContextMenuStrip
    Friend WithEvents StylesFromThisElementToAllToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ElementTintsToCableColorToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents DescriptionColorsToElementTintsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents ElementsTintsToDescriptionColorsToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents btnSetDefaults As Button
    Friend WithEvents btnFile As Button
    Friend WithEvents ContextMenuStrip2 As ContextMenuStrip
    Friend WithEvents SaveStyleToolStripMenuItem As ToolStripMenuItem
    Friend WithEvents LoadStyleToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
