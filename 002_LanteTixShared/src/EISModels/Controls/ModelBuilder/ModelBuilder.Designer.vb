Namespace EISModels.Controls.ModelBuilder
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModelBuilder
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
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOk = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnQuickReference = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ModelInputBox1 = New LanteTix_Shared.EISModels.Controls.ModelBuilder.ModelInputBox()
        Me.ModelLibraryDisplay1 = New LanteTix_Shared.EISModels.Controls.ModelLibrary.ModelLibraryDisplay()
        Me.ElementButtons1 = New LanteTix_Shared.EISModels.Controls.ModelBuilder.ElementButtons()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.EquivalentCircuitPreview1 = New LanteTix_Shared.EISModels.Controls.EISModelPreview()
        Me.tbOptimized = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ModelLibraryDisplay1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.ElementButtons1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 4)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(658, 544)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.btnOk, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnCancel, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnQuickReference, 3, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(73, 187)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(3, 3, 3, 20)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(512, 33)
        Me.TableLayoutPanel2.TabIndex = 47
        '
        'btnOk
        '
        Me.btnOk.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOk.Enabled = False
        Me.btnOk.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOk.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOk.Location = New System.Drawing.Point(128, 3)
        Me.btnOk.Name = "btnOk"
        Me.btnOk.Size = New System.Drawing.Size(105, 27)
        Me.btnOk.TabIndex = 0
        Me.btnOk.Text = "OK"
        Me.btnOk.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(239, 3)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 27)
        Me.btnCancel.TabIndex = 1
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnQuickReference
        '
        Me.btnQuickReference.Image = My.Resources.Resources.helpsmall
        Me.btnQuickReference.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnQuickReference.Location = New System.Drawing.Point(372, 3)
        Me.btnQuickReference.Margin = New System.Windows.Forms.Padding(25, 3, 3, 3)
        Me.btnQuickReference.Name = "btnQuickReference"
        Me.btnQuickReference.Size = New System.Drawing.Size(137, 27)
        Me.btnQuickReference.TabIndex = 2
        Me.btnQuickReference.Text = "Quick Reference"
        Me.btnQuickReference.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox2.Controls.Add(Me.ModelInputBox1)
        Me.GroupBox2.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox2.Location = New System.Drawing.Point(3, 122)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 20, 3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(652, 59)
        Me.GroupBox2.TabIndex = 49
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Model Input"
        '
        'ModelInputBox1
        '
        Me.ModelInputBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.ModelInputBox1.Location = New System.Drawing.Point(23, 16)
        Me.ModelInputBox1.Margin = New System.Windows.Forms.Padding(20, 0, 20, 0)
        Me.ModelInputBox1.Model = ""
        Me.ModelInputBox1.Name = "ModelInputBox1"
        Me.ModelInputBox1.Size = New System.Drawing.Size(612, 36)
        Me.ModelInputBox1.TabIndex = 0
        '
        'ModelLibraryDisplay1
        '
        Me.ModelLibraryDisplay1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.ModelLibraryDisplay1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ModelLibraryDisplay1.ForeColor = System.Drawing.Color.MediumBlue
        Me.ModelLibraryDisplay1.Location = New System.Drawing.Point(3, 3)
        Me.ModelLibraryDisplay1.Name = "ModelLibraryDisplay1"
        Me.ModelLibraryDisplay1.Size = New System.Drawing.Size(652, 96)
        Me.ModelLibraryDisplay1.TabIndex = 3
        '
        'ElementButtons1
        '
        Me.ElementButtons1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ElementButtons1.ForeColor = System.Drawing.Color.MediumBlue
        Me.ElementButtons1.Location = New System.Drawing.Point(3, 243)
        Me.ElementButtons1.Name = "ElementButtons1"
        Me.ElementButtons1.Size = New System.Drawing.Size(652, 148)
        Me.ElementButtons1.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GroupBox1.Controls.Add(Me.EquivalentCircuitPreview1)
        Me.GroupBox1.Controls.Add(Me.tbOptimized)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.ForeColor = System.Drawing.Color.MediumBlue
        Me.GroupBox1.Location = New System.Drawing.Point(3, 397)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(652, 144)
        Me.GroupBox1.TabIndex = 48
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Preview"
        '
        'EquivalentCircuitPreview1
        '
        Me.EquivalentCircuitPreview1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.EquivalentCircuitPreview1.Model = ""
        Me.EquivalentCircuitPreview1.Location = New System.Drawing.Point(7, 20)
        Me.EquivalentCircuitPreview1.Margin = New System.Windows.Forms.Padding(4)
        Me.EquivalentCircuitPreview1.Name = "EquivalentCircuitPreview1"
        Me.EquivalentCircuitPreview1.DrawNames = False
        Me.EquivalentCircuitPreview1.Size = New System.Drawing.Size(638, 84)
        Me.EquivalentCircuitPreview1.TabIndex = 3
        '
        'tbOptimized
        '
        Me.tbOptimized.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbOptimized.Location = New System.Drawing.Point(99, 111)
        Me.tbOptimized.Name = "tbOptimized"
        Me.tbOptimized.ReadOnly = True
        Me.tbOptimized.Size = New System.Drawing.Size(517, 20)
        Me.tbOptimized.TabIndex = 5
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 114)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "Optimized model:"
        '
        'ModelBuilder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "ModelBuilder"
        Me.Size = New System.Drawing.Size(658, 544)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As Windows.Forms.TableLayoutPanel
    Friend WithEvents ModelInputBox1 As ModelInputBox
    Friend WithEvents ElementButtons1 As ElementButtons
    Friend WithEvents ModelLibraryDisplay1 As ModelLibrary.ModelLibraryDisplay
    Friend WithEvents TableLayoutPanel2 As Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOk As Windows.Forms.Button
    Friend WithEvents btnCancel As Windows.Forms.Button
    Friend WithEvents GroupBox1 As Windows.Forms.GroupBox
    Friend WithEvents EquivalentCircuitPreview1 As EISModelPreview
    Friend WithEvents tbOptimized As Windows.Forms.TextBox
    Friend WithEvents Label4 As Windows.Forms.Label
    Friend WithEvents btnQuickReference As Windows.Forms.Button
    Friend WithEvents GroupBox2 As Windows.Forms.GroupBox
End Class
End Namespace
