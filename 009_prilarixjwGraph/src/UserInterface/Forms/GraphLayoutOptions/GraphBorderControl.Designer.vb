Namespace UserInterface.Forms.GraphLayoutOptions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphBorderControl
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
        Me.numBorderTop = New prilarix.Tools.Controls.NumericInputbox()
        Me.numBorderLeft = New prilarix.Tools.Controls.NumericInputbox()
        Me.numBorderRight = New prilarix.Tools.Controls.NumericInputbox()
        Me.numBorderBottom = New prilarix.Tools.Controls.NumericInputbox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.numBorderTop, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.numBorderLeft, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numBorderRight, 2, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.numBorderBottom, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 1, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(237, 115)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'numBorderTop
        '
        Me.numBorderTop.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.numBorderTop.ChangeBackcolor = False
        Me.numBorderTop.ChangeForecolor = True
        Me.numBorderTop.ForeColor = System.Drawing.Color.Green
        Me.numBorderTop.FormatString = "G"
        Me.numBorderTop.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numBorderTop.InvalidForeColor = System.Drawing.Color.Red
        Me.numBorderTop.Location = New System.Drawing.Point(98, 3)
        Me.numBorderTop.Maximum = 10000.0R
        Me.numBorderTop.Minimum = 0R
        Me.numBorderTop.Name = "numBorderTop"
        Me.numBorderTop.Size = New System.Drawing.Size(41, 20)
        Me.numBorderTop.TabIndex = 1
        Me.numBorderTop.Text = "100"
        Me.numBorderTop.ValidBackColor = System.Drawing.Color.White
        Me.numBorderTop.ValidForeColor = System.Drawing.Color.Green
        Me.numBorderTop.Value = 100.0R
        '
        'numBorderLeft
        '
        Me.numBorderLeft.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.numBorderLeft.ChangeBackcolor = False
        Me.numBorderLeft.ChangeForecolor = True
        Me.numBorderLeft.ForeColor = System.Drawing.Color.Green
        Me.numBorderLeft.FormatString = "G"
        Me.numBorderLeft.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numBorderLeft.InvalidForeColor = System.Drawing.Color.Red
        Me.numBorderLeft.Location = New System.Drawing.Point(3, 47)
        Me.numBorderLeft.Maximum = 10000.0R
        Me.numBorderLeft.Minimum = 0R
        Me.numBorderLeft.Name = "numBorderLeft"
        Me.numBorderLeft.Size = New System.Drawing.Size(41, 20)
        Me.numBorderLeft.TabIndex = 3
        Me.numBorderLeft.Text = "100"
        Me.numBorderLeft.ValidBackColor = System.Drawing.Color.White
        Me.numBorderLeft.ValidForeColor = System.Drawing.Color.Green
        Me.numBorderLeft.Value = 100.0R
        '
        'numBorderRight
        '
        Me.numBorderRight.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.numBorderRight.ChangeBackcolor = False
        Me.numBorderRight.ChangeForecolor = True
        Me.numBorderRight.ForeColor = System.Drawing.Color.Green
        Me.numBorderRight.FormatString = "G"
        Me.numBorderRight.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numBorderRight.InvalidForeColor = System.Drawing.Color.Red
        Me.numBorderRight.Location = New System.Drawing.Point(193, 47)
        Me.numBorderRight.Maximum = 10000.0R
        Me.numBorderRight.Minimum = 0R
        Me.numBorderRight.Name = "numBorderRight"
        Me.numBorderRight.Size = New System.Drawing.Size(41, 20)
        Me.numBorderRight.TabIndex = 4
        Me.numBorderRight.Text = "100"
        Me.numBorderRight.ValidBackColor = System.Drawing.Color.White
        Me.numBorderRight.ValidForeColor = System.Drawing.Color.Green
        Me.numBorderRight.Value = 100.0R
        '
        'numBorderBottom
        '
        Me.numBorderBottom.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.numBorderBottom.ChangeBackcolor = False
        Me.numBorderBottom.ChangeForecolor = True
        Me.numBorderBottom.ForeColor = System.Drawing.Color.Green
        Me.numBorderBottom.FormatString = "G"
        Me.numBorderBottom.InvalidBackColor = System.Drawing.Color.PaleVioletRed
        Me.numBorderBottom.InvalidForeColor = System.Drawing.Color.Red
        Me.numBorderBottom.Location = New System.Drawing.Point(98, 92)
        Me.numBorderBottom.Maximum = 10000.0R
        Me.numBorderBottom.Minimum = 0R
        Me.numBorderBottom.Name = "numBorderBottom"
        Me.numBorderBottom.Size = New System.Drawing.Size(41, 20)
        Me.numBorderBottom.TabIndex = 5
        Me.numBorderBottom.Text = "100"
        Me.numBorderBottom.ValidBackColor = System.Drawing.Color.White
        Me.numBorderBottom.ValidForeColor = System.Drawing.Color.Green
        Me.numBorderBottom.Value = 100.0R
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(50, 29)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(137, 57)
        Me.Panel1.TabIndex = 6
        '
        'GraphBorderControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "GraphBorderControl"
        Me.Size = New System.Drawing.Size(237, 115)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents numBorderTop As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents numBorderLeft As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents numBorderRight As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents numBorderBottom As prilarix.Tools.Controls.NumericInputbox
    Private WithEvents Panel1 As Panel
End Class
End Namespace
