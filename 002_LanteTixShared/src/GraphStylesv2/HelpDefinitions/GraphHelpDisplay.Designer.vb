Namespace GraphStylesv2.HelpDefinitions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GraphHelpDisplay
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
        Me.LbAvailableGraphs = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.LblStyleInfo = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblGraphName = New System.Windows.Forms.Label()
        Me.TbDescription = New System.Windows.Forms.TextBox()
        Me.TvAvailableStyles = New System.Windows.Forms.TreeView()
        Me.TbStyleDescription = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'LbAvailableGraphs
        '
        Me.LbAvailableGraphs.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LbAvailableGraphs.FormattingEnabled = True
        Me.LbAvailableGraphs.IntegralHeight = False
        Me.LbAvailableGraphs.Location = New System.Drawing.Point(0, 13)
        Me.LbAvailableGraphs.Name = "LbAvailableGraphs"
        Me.LbAvailableGraphs.Size = New System.Drawing.Size(168, 447)
        Me.LbAvailableGraphs.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Top
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(90, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Available Graphs:"
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.LbAvailableGraphs)
        Me.SplitContainer1.Panel1.Controls.Add(Me.Label1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.TableLayoutPanel1)
        Me.SplitContainer1.Size = New System.Drawing.Size(505, 460)
        Me.SplitContainer1.SplitterDistance = 168
        Me.SplitContainer1.TabIndex = 1
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.LblStyleInfo, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.LblGraphName, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TbDescription, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TvAvailableStyles, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TbStyleDescription, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 27.27273!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 13.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 45.45454!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 27.27273!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(333, 460)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'LblStyleInfo
        '
        Me.LblStyleInfo.AutoSize = True
        Me.LblStyleInfo.Location = New System.Drawing.Point(3, 137)
        Me.LblStyleInfo.Name = "LblStyleInfo"
        Me.LblStyleInfo.Size = New System.Drawing.Size(202, 13)
        Me.LblStyleInfo.TabIndex = 6
        Me.LblStyleInfo.Text = "Styles are applied in order to these series."
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 335)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(136, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Selected series description:"
        '
        'LblGraphName
        '
        Me.LblGraphName.AutoSize = True
        Me.LblGraphName.Location = New System.Drawing.Point(3, 0)
        Me.LblGraphName.Name = "LblGraphName"
        Me.LblGraphName.Size = New System.Drawing.Size(67, 13)
        Me.LblGraphName.TabIndex = 0
        Me.LblGraphName.Text = "Graph Name"
        '
        'TbDescription
        '
        Me.TbDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TbDescription.Location = New System.Drawing.Point(3, 16)
        Me.TbDescription.Multiline = True
        Me.TbDescription.Name = "TbDescription"
        Me.TbDescription.Size = New System.Drawing.Size(327, 105)
        Me.TbDescription.TabIndex = 0
        '
        'TvAvailableStyles
        '
        Me.TvAvailableStyles.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TvAvailableStyles.Location = New System.Drawing.Point(3, 153)
        Me.TvAvailableStyles.Name = "TvAvailableStyles"
        Me.TvAvailableStyles.Size = New System.Drawing.Size(327, 179)
        Me.TvAvailableStyles.TabIndex = 1
        '
        'TbStyleDescription
        '
        Me.TbStyleDescription.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TbStyleDescription.Location = New System.Drawing.Point(3, 351)
        Me.TbStyleDescription.Multiline = True
        Me.TbStyleDescription.Name = "TbStyleDescription"
        Me.TbStyleDescription.Size = New System.Drawing.Size(327, 106)
        Me.TbStyleDescription.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 124)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Used Series Styles:"
        '
        'GraphHelpDisplay
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SplitContainer1)
        Me.Name = "GraphHelpDisplay"
        Me.Size = New System.Drawing.Size(505, 460)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents LbAvailableGraphs As ListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents SplitContainer1 As SplitContainer
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label3 As Label
    Friend WithEvents LblGraphName As Label
    Friend WithEvents TbDescription As TextBox
    Friend WithEvents TvAvailableStyles As TreeView
    Friend WithEvents TbStyleDescription As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents LblStyleInfo As Label
End Class
End Namespace
