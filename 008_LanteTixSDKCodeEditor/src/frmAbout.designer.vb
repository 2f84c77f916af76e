<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAbout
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
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.BtnLicenses = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.PictureBox2 = New System.Windows.Forms.PictureBox()
        Me.LblBrilatoLink = New System.Windows.Forms.LinkLabel()
        Me.LblVersion = New System.Windows.Forms.Label()
        Me.InterpolatedPictureBox2 = New quasaNia.GeneralTools.InterpolatedPictureBox()
        Me.LblCopyright = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.InterpolatedPictureBox2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'btnOK
        '
        Me.btnOK.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.btnOK.Image = Global.LanteTix_SDK_Code_Editor.My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(41, 353)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(110, 28)
        Me.btnOK.TabIndex = 5
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.BtnLicenses, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Panel2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnOK, 0, 1)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(10, 10)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(308, 384)
        Me.TableLayoutPanel2.TabIndex = 43
        '
        'BtnLicenses
        '
        Me.BtnLicenses.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.BtnLicenses.Location = New System.Drawing.Point(157, 353)
        Me.BtnLicenses.Name = "BtnLicenses"
        Me.BtnLicenses.Size = New System.Drawing.Size(110, 28)
        Me.BtnLicenses.TabIndex = 41
        Me.BtnLicenses.Text = "Licenses"
        Me.BtnLicenses.UseVisualStyleBackColor = True
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.GhostWhite
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Controls.Add(Me.TableLayoutPanel3)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 3)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Padding = New System.Windows.Forms.Padding(10)
        Me.Panel2.Size = New System.Drawing.Size(302, 344)
        Me.Panel2.TabIndex = 4
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.PictureBox2, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.LblBrilatoLink, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.LblVersion, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.InterpolatedPictureBox2, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.LblCopyright, 0, 3)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(10, 10)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 7
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(280, 322)
        Me.TableLayoutPanel3.TabIndex = 9
        '
        'PictureBox2
        '
        Me.PictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PictureBox2.Image = Global.LanteTix_SDK_Code_Editor.My.Resources.Resources.SDKCodeEditor_1000px_Transparent
        Me.PictureBox2.Location = New System.Drawing.Point(3, 3)
        Me.PictureBox2.Name = "PictureBox2"
        Me.PictureBox2.Size = New System.Drawing.Size(274, 97)
        Me.PictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.PictureBox2.TabIndex = 5
        Me.PictureBox2.TabStop = False
        '
        'LblBrilatoLink
        '
        Me.LblBrilatoLink.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblBrilatoLink.AutoSize = True
        Me.LblBrilatoLink.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.25!)
        Me.LblBrilatoLink.Location = New System.Drawing.Point(76, 255)
        Me.LblBrilatoLink.Name = "LblBrilatoLink"
        Me.LblBrilatoLink.Size = New System.Drawing.Size(127, 13)
        Me.LblBrilatoLink.TabIndex = 8
        Me.LblBrilatoLink.TabStop = True
        Me.LblBrilatoLink.Text = "www.labvendor.example"
        '
        'LblVersion
        '
        Me.LblVersion.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblVersion.AutoSize = True
        Me.LblVersion.Font = New System.Drawing.Font("Calibri", 14.0!, System.Drawing.FontStyle.Bold)
        Me.LblVersion.ForeColor = System.Drawing.Color.Firebrick
        Me.LblVersion.Location = New System.Drawing.Point(107, 156)
        Me.LblVersion.Name = "LblVersion"
        Me.LblVersion.Size = New System.Drawing.Size(65, 23)
        Me.LblVersion.TabIndex = 1
        Me.LblVersion.Text = "2.3.0.8"
        Me.LblVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'InterpolatedPictureBox2
        '
        Me.InterpolatedPictureBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.InterpolatedPictureBox2.Image = Global.LanteTix_SDK_Code_Editor.My.Resources.Resources.logo_orange
        Me.InterpolatedPictureBox2.Location = New System.Drawing.Point(3, 208)
        Me.InterpolatedPictureBox2.Name = "InterpolatedPictureBox2"
        Me.InterpolatedPictureBox2.Size = New System.Drawing.Size(274, 44)
        Me.InterpolatedPictureBox2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.InterpolatedPictureBox2.TabIndex = 7
        Me.InterpolatedPictureBox2.TabStop = False
        '
        'LblCopyright
        '
        Me.LblCopyright.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.LblCopyright.AutoSize = True
        Me.LblCopyright.ForeColor = System.Drawing.Color.Firebrick
        Me.LblCopyright.Location = New System.Drawing.Point(101, 179)
        Me.LblCopyright.Name = "LblCopyright"
        Me.LblCopyright.Size = New System.Drawing.Size(77, 26)
        Me.LblCopyright.TabIndex = 2
        Me.LblCopyright.Text = "(c) 2013-{year}" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Alex Sample"
        Me.LblCopyright.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmAbout
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.LightCoral
        Me.ClientSize = New System.Drawing.Size(328, 404)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "frmAbout"
        Me.Padding = New System.Windows.Forms.Padding(10)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "About"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        CType(Me.PictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.InterpolatedPictureBox2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents btnOK As System.Windows.Forms.Button
    Private WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents BtnLicenses As System.Windows.Forms.Button
    Private WithEvents Panel2 As System.Windows.Forms.Panel
    Private WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents PictureBox2 As System.Windows.Forms.PictureBox
    Private WithEvents LblBrilatoLink As System.Windows.Forms.LinkLabel
    Private WithEvents LblVersion As System.Windows.Forms.Label
    Private WithEvents InterpolatedPictureBox2 As quasaNia.GeneralTools.InterpolatedPictureBox
    Private WithEvents LblCopyright As System.Windows.Forms.Label

End Class
