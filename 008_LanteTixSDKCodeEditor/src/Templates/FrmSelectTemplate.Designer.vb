Imports quasaNia.GeneralTools

Namespace Templates
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class FrmSelectTemplate
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnOK = New quasaNia.GeneralTools.ScaledImageButton()
        Me.btnCancel = New quasaNia.GeneralTools.ScaledImageButton()
        Me.TemplateSelector1 = New LanteTix_SDK_Code_Editor.Templates.TemplateSelector()
        Me.LblUseCircuitElementWizard = New System.Windows.Forms.LinkLabel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TemplateSelector1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LblUseCircuitElementWizard, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(750, 537)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.AutoSize = True
        Me.btnOK.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnOK.BaseImage = My.Resources.Resources.OK
        Me.btnOK.Checked = False
        Me.btnOK.CheckOnClick = False
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.ForceCenter = False
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.btnOK.Location = New System.Drawing.Point(272, 501)
        Me.btnOK.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Padding = New System.Windows.Forms.Padding(20, 5, 20, 5)
        Me.btnOK.Selectable = True
        Me.btnOK.Size = New System.Drawing.Size(100, 33)
        Me.btnOK.TabIndex = 6
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.AutoSize = True
        Me.btnCancel.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCancel.BaseImage = My.Resources.Resources.Close
        Me.btnCancel.Checked = False
        Me.btnCancel.CheckOnClick = False
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.ForceCenter = False
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.btnCancel.Location = New System.Drawing.Point(378, 501)
        Me.btnCancel.MinimumSize = New System.Drawing.Size(100, 0)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Padding = New System.Windows.Forms.Padding(20, 5, 10, 5)
        Me.btnCancel.Selectable = True
        Me.btnCancel.Size = New System.Drawing.Size(100, 33)
        Me.btnCancel.TabIndex = 7
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'TemplateSelector1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TemplateSelector1, 2)
        Me.TemplateSelector1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TemplateSelector1.Location = New System.Drawing.Point(3, 3)
        Me.TemplateSelector1.Name = "TemplateSelector1"
        Me.TemplateSelector1.Size = New System.Drawing.Size(744, 459)
        Me.TemplateSelector1.TabIndex = 8
        '
        'LblUseCircuitElementWizard
        '
        Me.LblUseCircuitElementWizard.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.LblUseCircuitElementWizard, 2)
        Me.LblUseCircuitElementWizard.Location = New System.Drawing.Point(10, 475)
        Me.LblUseCircuitElementWizard.Margin = New System.Windows.Forms.Padding(10, 10, 3, 10)
        Me.LblUseCircuitElementWizard.Name = "LblUseCircuitElementWizard"
        Me.LblUseCircuitElementWizard.Size = New System.Drawing.Size(269, 13)
        Me.LblUseCircuitElementWizard.TabIndex = 9
        Me.LblUseCircuitElementWizard.TabStop = True
        Me.LblUseCircuitElementWizard.Text = "Do you want to use the Circuit Element Wizard instead?"
        '
        'FrmSelectTemplate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(750, 537)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "FrmSelectTemplate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Select Template"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents btnOK As ScaledImageButton
    Private WithEvents btnCancel As ScaledImageButton
    Private WithEvents TemplateSelector1 As TemplateSelector
    Private WithEvents LblUseCircuitElementWizard As LinkLabel
End Class
End Namespace
