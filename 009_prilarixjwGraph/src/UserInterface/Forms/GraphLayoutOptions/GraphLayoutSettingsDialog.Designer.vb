Namespace UserInterface.Forms.GraphLayoutOptions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphLayoutSettingsDialog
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
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnApply = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.GeneralLayoutOptionsControl1 = New prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.GeneralLayoutOptionsControl()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.ChartAreaLayoutControl1 = New prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.ChartAreaLayoutControl()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.LegendSettingsControl1 = New prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.LegendSettingsControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.AxisOptionsX = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisLayoutOptionsControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.AxisOptionsY1 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisLayoutOptionsControl()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.AxisOptionsY2 = New prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisLayoutOptionsControl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.btnCancel, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnApply, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 5)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(399, 460)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCancel.Image = My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(258, 429)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 28)
        Me.btnCancel.TabIndex = 58
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnApply
        '
        Me.btnApply.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnApply.Image = My.Resources.Resources.Apply_Small
        Me.btnApply.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnApply.Location = New System.Drawing.Point(147, 429)
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(105, 28)
        Me.btnApply.TabIndex = 57
        Me.btnApply.Text = "Apply"
        Me.btnApply.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnOK.Image = My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(36, 429)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(105, 28)
        Me.btnOK.TabIndex = 2
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TabControl1, 3)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(393, 407)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GeneralLayoutOptionsControl1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(395, 391)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Layout"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GeneralLayoutOptionsControl1
        '
        Me.GeneralLayoutOptionsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GeneralLayoutOptionsControl1.Location = New System.Drawing.Point(3, 3)
        Me.GeneralLayoutOptionsControl1.Name = "GeneralLayoutOptionsControl1"
        Me.GeneralLayoutOptionsControl1.Size = New System.Drawing.Size(389, 385)
        Me.GeneralLayoutOptionsControl1.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.ChartAreaLayoutControl1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(385, 381)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Chart Area Layout"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'ChartAreaLayoutControl1
        '
        Me.ChartAreaLayoutControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ChartAreaLayoutControl1.Location = New System.Drawing.Point(3, 3)
        Me.ChartAreaLayoutControl1.Name = "ChartAreaLayoutControl1"
        Me.ChartAreaLayoutControl1.Size = New System.Drawing.Size(379, 375)
        Me.ChartAreaLayoutControl1.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.LegendSettingsControl1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(395, 391)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Legend"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'LegendSettingsControl1
        '
        Me.LegendSettingsControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LegendSettingsControl1.Location = New System.Drawing.Point(3, 3)
        Me.LegendSettingsControl1.Name = "LegendSettingsControl1"
        Me.LegendSettingsControl1.Size = New System.Drawing.Size(389, 385)
        Me.LegendSettingsControl1.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.TabControl2)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(395, 391)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Axis Layouts"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'TabControl2
        '
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl2.Location = New System.Drawing.Point(3, 3)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(389, 385)
        Me.TabControl2.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.AxisOptionsX)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(381, 359)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "X-Axis"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'AxisOptionsX
        '
        Me.AxisOptionsX.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxisOptionsX.Location = New System.Drawing.Point(3, 3)
        Me.AxisOptionsX.Name = "AxisOptionsX"
        Me.AxisOptionsX.Size = New System.Drawing.Size(375, 353)
        Me.AxisOptionsX.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.AxisOptionsY1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(381, 359)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "Y1-Axis"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'AxisOptionsY1
        '
        Me.AxisOptionsY1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxisOptionsY1.Location = New System.Drawing.Point(3, 3)
        Me.AxisOptionsY1.Name = "AxisOptionsY1"
        Me.AxisOptionsY1.Size = New System.Drawing.Size(375, 353)
        Me.AxisOptionsY1.TabIndex = 0
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.AxisOptionsY2)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(381, 359)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "Y2-Axis"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'AxisOptionsY2
        '
        Me.AxisOptionsY2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.AxisOptionsY2.Location = New System.Drawing.Point(3, 3)
        Me.AxisOptionsY2.Name = "AxisOptionsY2"
        Me.AxisOptionsY2.Size = New System.Drawing.Size(375, 353)
        Me.AxisOptionsY2.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Location = New System.Drawing.Point(26, 413)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(347, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Please note: Layout options may be overriden, when plots are refreshed."
        '
        'GraphLayoutSettingsDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.LightSteelBlue
        Me.ClientSize = New System.Drawing.Size(409, 470)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.ForeColor = System.Drawing.Color.MediumBlue
        Me.Name = "GraphLayoutSettingsDialog"
        Me.Padding = New System.Windows.Forms.Padding(5)
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Graph Layout Settings"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage7.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnApply As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents GeneralLayoutOptionsControl1 As prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.GeneralLayoutOptionsControl
    Friend WithEvents ChartAreaLayoutControl1 As prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.ChartAreaLayoutControl
    Friend WithEvents LegendSettingsControl1 As prilarix.jwGraph.UserInterface.Forms.GraphLayoutOptions.LegendSettingsControl
    Friend WithEvents TabControl2 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents AxisOptionsX As prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisLayoutOptionsControl
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents AxisOptionsY1 As prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisLayoutOptionsControl
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents AxisOptionsY2 As prilarix.jwGraph.UserInterface.Forms.AxisLayout.AxisLayoutOptionsControl
End Class
End Namespace
