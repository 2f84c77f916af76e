Namespace LanteTixUI.ExpressionGenerator
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExpressionGeneratorControl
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
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.Label3 = New System.Windows.Forms.Label()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.TbCode = New System.Windows.Forms.RichTextBox()
		Me.CbLanguage = New System.Windows.Forms.ComboBox()
		Me.TbFrequencyName = New System.Windows.Forms.TextBox()
		Me.TbParameterName = New System.Windows.Forms.TextBox()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.TbCode, 0, 4)
		Me.TableLayoutPanel1.Controls.Add(Me.CbLanguage, 1, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.TbFrequencyName, 1, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.TbParameterName, 1, 2)
		Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 5
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(511, 411)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'Label1
		'
		Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Label1.AutoSize = True
		Me.Label1.Location = New System.Drawing.Point(81, 7)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(58, 13)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "Language:"
		'
		'Label2
		'
		Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(3, 33)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(136, 13)
		Me.Label2.TabIndex = 1
		Me.Label2.Text = "Frequency argument name:"
		'
		'Label3
		'
		Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Label3.AutoSize = True
		Me.Label3.Location = New System.Drawing.Point(5, 59)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(134, 13)
		Me.Label3.TabIndex = 2
		Me.Label3.Text = "Parameter argument name:"
		'
		'Label4
		'
		Me.Label4.AutoSize = True
		Me.Label4.Location = New System.Drawing.Point(3, 79)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(35, 13)
		Me.Label4.TabIndex = 3
		Me.Label4.Text = "Code:"
		'
		'TbCode
		'
		Me.TableLayoutPanel1.SetColumnSpan(Me.TbCode, 2)
		Me.TbCode.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TbCode.Font = New System.Drawing.Font("Consolas", 8.25!)
		Me.TbCode.Location = New System.Drawing.Point(3, 95)
		Me.TbCode.Name = "TbCode"
		Me.TbCode.Size = New System.Drawing.Size(505, 313)
		Me.TbCode.TabIndex = 4
		Me.TbCode.Text = ""
		Me.TbCode.WordWrap = False
		'
		'CbLanguage
		'
		Me.CbLanguage.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.CbLanguage.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.CbLanguage.FormattingEnabled = True
		Me.CbLanguage.Location = New System.Drawing.Point(145, 3)
		Me.CbLanguage.Name = "CbLanguage"
		Me.CbLanguage.Size = New System.Drawing.Size(363, 21)
		Me.CbLanguage.TabIndex = 5
		'
		'TbFrequencyName
		'
		Me.TbFrequencyName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TbFrequencyName.Location = New System.Drawing.Point(145, 30)
		Me.TbFrequencyName.Name = "TbFrequencyName"
		Me.TbFrequencyName.Size = New System.Drawing.Size(363, 20)
		Me.TbFrequencyName.TabIndex = 6
		'
		'TbParameterName
		'
		Me.TbParameterName.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TbParameterName.Location = New System.Drawing.Point(145, 56)
		Me.TbParameterName.Name = "TbParameterName"
		Me.TbParameterName.Size = New System.Drawing.Size(363, 20)
		Me.TbParameterName.TabIndex = 7
		'
		'ExpressionGeneratorControl
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Name = "ExpressionGeneratorControl"
		Me.Size = New System.Drawing.Size(511, 411)
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub

	Private WithEvents TableLayoutPanel1 As TableLayoutPanel
	Private WithEvents Label1 As Label
	Private WithEvents Label2 As Label
	Private WithEvents Label3 As Label
	Private WithEvents Label4 As Label
	Private WithEvents TbCode As RichTextBox
	Private WithEvents CbLanguage As ComboBox
	Private WithEvents TbFrequencyName As TextBox
	Private WithEvents TbParameterName As TextBox
End Class
End Namespace
