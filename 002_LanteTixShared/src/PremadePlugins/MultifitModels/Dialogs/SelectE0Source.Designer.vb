Namespace PremadePlugins.MultifitModels.Dialogs
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SelectE0Source
    Inherits LanteTix_Shared.LanteTixUI.RxBaseForm3

    'Form overrides dispose to clean up the component list.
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
		Me.btnOK = New System.Windows.Forms.Button()
		Me.flpSelection = New System.Windows.Forms.FlowLayoutPanel()
		Me.cbTreatAsE12 = New System.Windows.Forms.CheckBox()
		Me.numDRatio = New quasaNia.GeneralTools.NumericInputbox()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.numTemperature = New quasaNia.GeneralTools.NumericInputbox()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.ColumnCount = 2
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
		Me.TableLayoutPanel1.Controls.Add(Me.btnOK, 0, 4)
		Me.TableLayoutPanel1.Controls.Add(Me.flpSelection, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.cbTreatAsE12, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.numDRatio, 1, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.numTemperature, 1, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 3)
		Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 5
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(463, 348)
		Me.TableLayoutPanel1.TabIndex = 3
		'
		'btnOK
		'
		Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.TableLayoutPanel1.SetColumnSpan(Me.btnOK, 2)
		Me.btnOK.DialogResult = System.Windows.Forms.DialogResult.OK
		Me.btnOK.Image = Global.LanteTix_Shared.My.Resources.Resources.ArrowSingleRightSmall
		Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
		Me.btnOK.Location = New System.Drawing.Point(179, 320)
		Me.btnOK.Margin = New System.Windows.Forms.Padding(3, 15, 3, 3)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(105, 25)
		Me.btnOK.TabIndex = 42
		Me.btnOK.Text = "OK"
		Me.btnOK.UseVisualStyleBackColor = True
		'
		'flpSelection
		'
		Me.flpSelection.AutoScroll = True
		Me.flpSelection.BackColor = System.Drawing.Color.GhostWhite
		Me.flpSelection.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
		Me.TableLayoutPanel1.SetColumnSpan(Me.flpSelection, 2)
		Me.flpSelection.Dock = System.Windows.Forms.DockStyle.Fill
		Me.flpSelection.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
		Me.flpSelection.Location = New System.Drawing.Point(15, 15)
		Me.flpSelection.Margin = New System.Windows.Forms.Padding(15)
		Me.flpSelection.Name = "flpSelection"
		Me.flpSelection.Padding = New System.Windows.Forms.Padding(15)
		Me.flpSelection.Size = New System.Drawing.Size(433, 186)
		Me.flpSelection.TabIndex = 47
		'
		'cbTreatAsE12
		'
		Me.cbTreatAsE12.Anchor = System.Windows.Forms.AnchorStyles.Bottom
		Me.cbTreatAsE12.AutoSize = True
		Me.TableLayoutPanel1.SetColumnSpan(Me.cbTreatAsE12, 2)
		Me.cbTreatAsE12.Font = New System.Drawing.Font("Segoe UI", 13.0!, System.Drawing.FontStyle.Bold)
		Me.cbTreatAsE12.Location = New System.Drawing.Point(74, 221)
		Me.cbTreatAsE12.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
		Me.cbTreatAsE12.Name = "cbTreatAsE12"
		Me.cbTreatAsE12.Size = New System.Drawing.Size(315, 29)
		Me.cbTreatAsE12.TabIndex = 44
		Me.cbTreatAsE12.Text = "Treat values as E1/2 instead of E0"
		Me.cbTreatAsE12.UseVisualStyleBackColor = True
		'
		'numDRatio
		'
		Me.numDRatio.ChangeBackcolor = False
		Me.numDRatio.ChangeForecolor = True
		Me.numDRatio.Enabled = False
		Me.numDRatio.ForeColor = System.Drawing.Color.Green
		Me.numDRatio.FormatString = "G"
		Me.numDRatio.InvalidBackColor = System.Drawing.Color.PaleVioletRed
		Me.numDRatio.InvalidForeColor = System.Drawing.Color.Red
		Me.numDRatio.Location = New System.Drawing.Point(234, 256)
		Me.numDRatio.Maximum = 1.0E+30R
		Me.numDRatio.Minimum = 1.0E-30R
		Me.numDRatio.Name = "numDRatio"
		Me.numDRatio.Size = New System.Drawing.Size(122, 20)
		Me.numDRatio.TabIndex = 48
		Me.numDRatio.Text = "2"
		Me.numDRatio.ValidBackColor = System.Drawing.Color.White
		Me.numDRatio.ValidForeColor = System.Drawing.Color.Green
		Me.numDRatio.Value = 2.0R
		'
		'Label2
		'
		Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Label2.AutoSize = True
		Me.Label2.Enabled = False
		Me.Label2.Location = New System.Drawing.Point(131, 259)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(97, 13)
		Me.Label2.TabIndex = 49
		Me.Label2.Text = "Ratio of Dred/Dox:"
		'
		'numTemperature
		'
		Me.numTemperature.ChangeBackcolor = False
		Me.numTemperature.ChangeForecolor = True
		Me.numTemperature.Enabled = False
		Me.numTemperature.ForeColor = System.Drawing.Color.Green
		Me.numTemperature.FormatString = "G"
		Me.numTemperature.InvalidBackColor = System.Drawing.Color.PaleVioletRed
		Me.numTemperature.InvalidForeColor = System.Drawing.Color.Red
		Me.numTemperature.Location = New System.Drawing.Point(234, 282)
		Me.numTemperature.Maximum = 1.0E+30R
		Me.numTemperature.Minimum = 1.0E-30R
		Me.numTemperature.Name = "numTemperature"
		Me.numTemperature.Size = New System.Drawing.Size(122, 20)
		Me.numTemperature.TabIndex = 50
		Me.numTemperature.Text = "293"
		Me.numTemperature.ValidBackColor = System.Drawing.Color.White
		Me.numTemperature.ValidForeColor = System.Drawing.Color.Green
		Me.numTemperature.Value = 293.0R
		'
		'Label1
		'
		Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Right
		Me.Label1.AutoSize = True
		Me.Label1.Enabled = False
		Me.Label1.Location = New System.Drawing.Point(158, 285)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(70, 13)
		Me.Label1.TabIndex = 51
		Me.Label1.Text = "Temperature:"
		'
		'SelectE0Source
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.ClientSize = New System.Drawing.Size(473, 388)
		Me.DoubleBuffered = True
		Me.Location = New System.Drawing.Point(0, 0)
		Me.Name = "SelectE0Source"
		Me.Text = "Select Metadata Source for E0"
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)

	End Sub

    Public WithEvents TableLayoutPanel1 As TableLayoutPanel
    Public WithEvents btnOK As Button
    Friend WithEvents flpSelection As FlowLayoutPanel
    Public WithEvents cbTreatAsE12 As CheckBox
    Friend WithEvents numDRatio As quasaNia.GeneralTools.NumericInputbox
    Friend WithEvents Label2 As Label
    Friend WithEvents numTemperature As quasaNia.GeneralTools.NumericInputbox
    Friend WithEvents Label1 As Label
End Class
End Namespace
