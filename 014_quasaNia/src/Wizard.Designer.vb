<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class Wizard
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.tlpMain = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNext = New System.Windows.Forms.Button()
        Me.tlpTitles = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnBack = New System.Windows.Forms.Button()
        Me.FlpButtons = New System.Windows.Forms.FlowLayoutPanel()
        Me.tlpMain.SuspendLayout()
        Me.tlpTitles.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMain
        '
        Me.tlpMain.ColumnCount = 3
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpMain.Controls.Add(Me.tlpTitles, 0, 0)
        Me.tlpMain.Controls.Add(Me.btnNext, 2, 2)
        Me.tlpMain.Controls.Add(Me.btnBack, 1, 2)
        Me.tlpMain.Controls.Add(Me.FlpButtons, 0, 2)
        Me.tlpMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMain.Location = New System.Drawing.Point(0, 0)
        Me.tlpMain.Name = "tlpMain"
        Me.tlpMain.RowCount = 3
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpMain.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpMain.Size = New System.Drawing.Size(902, 464)
        Me.tlpMain.TabIndex = 0
        '
        'btnNext
        '
        Me.btnNext.Image = Global.quasaNia.My.Resources.Resources.ArrowSingleRightSmall
        Me.btnNext.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNext.Location = New System.Drawing.Point(808, 426)
        Me.btnNext.Name = "btnNext"
        Me.btnNext.Padding = New System.Windows.Forms.Padding(0, 0, 5, 0)
        Me.btnNext.Size = New System.Drawing.Size(91, 35)
        Me.btnNext.TabIndex = 3
        Me.btnNext.Text = "Next"
        Me.btnNext.UseVisualStyleBackColor = True
        '
        'tlpTitles
        '
        Me.tlpTitles.AutoSize = True
        Me.tlpTitles.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tlpTitles.BackColor = System.Drawing.Color.GhostWhite
        Me.tlpTitles.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.tlpTitles.ColumnCount = 2
        Me.tlpMain.SetColumnSpan(Me.tlpTitles, 3)
        Me.tlpTitles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTitles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTitles.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpTitles.Controls.Add(Me.Label2, 1, 0)
        Me.tlpTitles.Controls.Add(Me.Label1, 0, 0)
        Me.tlpTitles.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTitles.Location = New System.Drawing.Point(3, 3)
        Me.tlpTitles.Name = "tlpTitles"
        Me.tlpTitles.RowCount = 1
        Me.tlpTitles.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpTitles.Size = New System.Drawing.Size(896, 35)
        Me.tlpTitles.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(618, 7)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(106, 21)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Test Page 2"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 13.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(171, 7)
        Me.Label1.Margin = New System.Windows.Forms.Padding(5)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(106, 21)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Test Page 1"
        '
        'btnBack
        '
        Me.btnBack.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnBack.Image = Global.quasaNia.My.Resources.Resources.PfeilL
        Me.btnBack.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnBack.Location = New System.Drawing.Point(711, 426)
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Padding = New System.Windows.Forms.Padding(5, 0, 0, 0)
        Me.btnBack.Size = New System.Drawing.Size(91, 35)
        Me.btnBack.TabIndex = 2
        Me.btnBack.Text = "Back"
        Me.btnBack.UseVisualStyleBackColor = True
        '
        'FlpButtons
        '
        Me.FlpButtons.Dock = System.Windows.Forms.DockStyle.Fill
        Me.FlpButtons.FlowDirection = System.Windows.Forms.FlowDirection.RightToLeft
        Me.FlpButtons.Location = New System.Drawing.Point(0, 423)
        Me.FlpButtons.Margin = New System.Windows.Forms.Padding(0)
        Me.FlpButtons.Name = "FlpButtons"
        Me.FlpButtons.Size = New System.Drawing.Size(708, 41)
        Me.FlpButtons.TabIndex = 4
        '
        'Wizard
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpMain)
        Me.Name = "Wizard"
        Me.Size = New System.Drawing.Size(902, 464)
        Me.tlpMain.ResumeLayout(False)
        Me.tlpMain.PerformLayout()
        Me.tlpTitles.ResumeLayout(False)
        Me.tlpTitles.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents tlpMain As TableLayoutPanel
    Private WithEvents btnNext As Button
    Private WithEvents tlpTitles As TableLayoutPanel
    Private WithEvents Label2 As Label
    Private WithEvents Label1 As Label
    Private WithEvents btnBack As Button
    Private WithEvents FlpButtons As FlowLayoutPanel
End Class
