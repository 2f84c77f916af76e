Namespace LanteTixUI
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class RxBaseIOForm
    Inherits RxBaseForm3

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.ContentPanel = New System.Windows.Forms.Panel()
        Me.BtnOK = New quasaNia.GeneralTools.ScaledImageButton()
        Me.BtnCancel = New quasaNia.GeneralTools.ScaledImageButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.BtnCancel, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnOK, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.ContentPanel, 0, 0)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(612, 498)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'ContentPanel
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.ContentPanel, 2)
        Me.ContentPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ContentPanel.Location = New System.Drawing.Point(3, 3)
        Me.ContentPanel.Name = "ContentPanel"
        Me.ContentPanel.Size = New System.Drawing.Size(606, 434)
        Me.ContentPanel.TabIndex = 0
        '
        'BtnOK
        '
        Me.BtnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.BtnOK.BaseImage = Nothing
        Me.BtnOK.Checked = False
        Me.BtnOK.CheckOnClick = False
        Me.BtnOK.ForceCenter = False
        Me.BtnOK.Image = Global.LanteTix_Shared.My.Resources.Resources.ApplySmall
        Me.BtnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnOK.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.BtnOK.Location = New System.Drawing.Point(203, 455)
        Me.BtnOK.Margin = New System.Windows.Forms.Padding(3, 15, 3, 15)
        Me.BtnOK.Name = "BtnOK"
        Me.BtnOK.Selectable = True
        Me.BtnOK.Size = New System.Drawing.Size(100, 28)
        Me.BtnOK.TabIndex = 0
        Me.BtnOK.Text = "OK"
        Me.BtnOK.UseVisualStyleBackColor = True
        '
        'BtnCancel
        '
        Me.BtnCancel.BaseImage = Nothing
        Me.BtnCancel.Checked = False
        Me.BtnCancel.CheckOnClick = False
        Me.BtnCancel.ForceCenter = False
        Me.BtnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnCancel.ImageMargin = New System.Windows.Forms.Padding(5)
        Me.BtnCancel.Location = New System.Drawing.Point(309, 455)
        Me.BtnCancel.Margin = New System.Windows.Forms.Padding(3, 15, 3, 15)
        Me.BtnCancel.Name = "BtnCancel"
        Me.BtnCancel.Selectable = True
        Me.BtnCancel.Size = New System.Drawing.Size(100, 28)
        Me.BtnCancel.TabIndex = 1
        Me.BtnCancel.Text = "Cancel"
        Me.BtnCancel.UseVisualStyleBackColor = True
        '
        'RxBaseIOForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(612, 498)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "RxBaseIOForm"
        Me.Text = "General IO Dialog"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents ContentPanel As Panel
    Private WithEvents BtnOK As quasaNia.GeneralTools.ScaledImageButton
    Private WithEvents BtnCancel As quasaNia.GeneralTools.ScaledImageButton
End Class
End Namespace
