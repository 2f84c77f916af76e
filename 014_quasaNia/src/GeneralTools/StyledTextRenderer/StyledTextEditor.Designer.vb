Namespace GeneralTools.StyledTextRenderer
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StyledTextEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StyledTextEditor))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsbBold = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.tsbItalic = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.tsbUnderline = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbSubscript = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.tsbSuperscript = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.tsbSymbol = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripButton1 = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.tbText = New System.Windows.Forms.TextBox()
        Me.pbPreview = New System.Windows.Forms.PictureBox()
        Me.tsbStrikeOut = New quasaNia.GeneralTools.StyledTextRenderer.CaptionDrawnToolstripbutton()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbBold, Me.tsbItalic, Me.tsbUnderline, Me.tsbStrikeOut, Me.ToolStripSeparator1, Me.tsbSubscript, Me.tsbSuperscript, Me.tsbSymbol, Me.ToolStripSeparator2, Me.ToolStripButton1})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(446, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsbBold
        '
        Me.tsbBold.Caption = "B"
        Me.tsbBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBold.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Bold)
        Me.tsbBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBold.Name = "tsbBold"
        Me.tsbBold.Size = New System.Drawing.Size(23, 22)
        Me.tsbBold.Text = "ToolStripButton1"
        Me.tsbBold.ToolTipText = "Bold"
        '
        'tsbItalic
        '
        Me.tsbItalic.Caption = "I"
        Me.tsbItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbItalic.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Italic)
        Me.tsbItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbItalic.Name = "tsbItalic"
        Me.tsbItalic.Size = New System.Drawing.Size(23, 22)
        Me.tsbItalic.Text = "Italic"
        '
        'tsbUnderline
        '
        Me.tsbUnderline.Caption = "U"
        Me.tsbUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbUnderline.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Underline)
        Me.tsbUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbUnderline.Name = "tsbUnderline"
        Me.tsbUnderline.Size = New System.Drawing.Size(23, 22)
        Me.tsbUnderline.Text = "Underline"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbSubscript
        '
        Me.tsbSubscript.Caption = "X₂"
        Me.tsbSubscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSubscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSubscript.Name = "tsbSubscript"
        Me.tsbSubscript.Size = New System.Drawing.Size(23, 22)
        Me.tsbSubscript.Text = "Subscript"
        '
        'tsbSuperscript
        '
        Me.tsbSuperscript.Caption = "X²"
        Me.tsbSuperscript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSuperscript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSuperscript.Name = "tsbSuperscript"
        Me.tsbSuperscript.Size = New System.Drawing.Size(23, 22)
        Me.tsbSuperscript.Text = "Superscript"
        '
        'tsbSymbol
        '
        Me.tsbSymbol.Caption = "Ω"
        Me.tsbSymbol.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSymbol.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSymbol.Name = "tsbSymbol"
        Me.tsbSymbol.Size = New System.Drawing.Size(23, 22)
        Me.tsbSymbol.Text = "Symbol"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripButton1
        '
        Me.ToolStripButton1.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripButton1.Image = CType(resources.GetObject("ToolStripButton1.Image"), System.Drawing.Image)
        Me.ToolStripButton1.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.ToolStripButton1.Name = "ToolStripButton1"
        Me.ToolStripButton1.Size = New System.Drawing.Size(102, 22)
        Me.ToolStripButton1.Text = "Special Character"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.tbText, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.pbPreview, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 25)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(446, 126)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'tbText
        '
        Me.tbText.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tbText.Location = New System.Drawing.Point(3, 3)
        Me.tbText.Name = "tbText"
        Me.tbText.Size = New System.Drawing.Size(440, 20)
        Me.tbText.TabIndex = 0
        '
        'pbPreview
        '
        Me.pbPreview.BackColor = System.Drawing.Color.White
        Me.pbPreview.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pbPreview.Location = New System.Drawing.Point(3, 29)
        Me.pbPreview.Name = "pbPreview"
        Me.pbPreview.Size = New System.Drawing.Size(440, 94)
        Me.pbPreview.TabIndex = 1
        Me.pbPreview.TabStop = False
        '
        'tsbStrikeOut
        '
        Me.tsbStrikeOut.Caption = "S"
        Me.tsbStrikeOut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbStrikeOut.Font = New System.Drawing.Font("Segoe UI", 9.0!, System.Drawing.FontStyle.Strikeout)
        Me.tsbStrikeOut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbStrikeOut.Name = "tsbStrikeOut"
        Me.tsbStrikeOut.Size = New System.Drawing.Size(23, 22)
        Me.tsbStrikeOut.Text = "Strike Out"
        '
        'StyledTextEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Name = "StyledTextEditor"
        Me.Size = New System.Drawing.Size(446, 151)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        CType(Me.pbPreview, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsbBold As CaptionDrawnToolstripbutton
    Friend WithEvents tsbItalic As CaptionDrawnToolstripbutton
    Friend WithEvents tsbUnderline As CaptionDrawnToolstripbutton
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsbSubscript As CaptionDrawnToolstripbutton
    Friend WithEvents tsbSuperscript As CaptionDrawnToolstripbutton
    Friend WithEvents tsbSymbol As CaptionDrawnToolstripbutton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tbText As System.Windows.Forms.TextBox
    Friend WithEvents pbPreview As System.Windows.Forms.PictureBox
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripButton1 As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsbStrikeOut As CaptionDrawnToolstripbutton

End Class
End Namespace
