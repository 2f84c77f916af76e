Namespace UserInterface.Forms.GraphLayoutOptions
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChartAreaLayoutControl
    Inherits System.Windows.Forms.UserControl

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
        TableLayoutPanel1 = New TableLayoutPanel
        Label9 = New Label
        tbChartTitle = New TextBox
        btnSetChartTitle = New Button
        Label4 = New Label
        cbAutoscaleBorder = New CheckBox
        GraphBorderControl1 = New GraphBorderControl
        TableLayoutPanel1.SuspendLayout()
        SuspendLayout()
        ' 
        ' TableLayoutPanel1
        ' 
        TableLayoutPanel1.ColumnCount = 2
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.ColumnStyles.Add(New ColumnStyle)
        TableLayoutPanel1.Controls.Add(cbAutoscaleBorder, 0, 3)
        TableLayoutPanel1.Controls.Add(Label4, 0, 2)
        TableLayoutPanel1.Controls.Add(tbChartTitle, 0, 1)
        TableLayoutPanel1.Controls.Add(Label9, 0, 0)
        TableLayoutPanel1.Controls.Add(btnSetChartTitle, 1, 1)
        TableLayoutPanel1.Controls.Add(GraphBorderControl1, 0, 4)
        TableLayoutPanel1.Dock = DockStyle.Fill
        TableLayoutPanel1.Location = New Point(0, 0)
        TableLayoutPanel1.Name = "TableLayoutPanel1"
        TableLayoutPanel1.RowCount = 6
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle)
        TableLayoutPanel1.RowStyles.Add(New RowStyle(SizeType.Percent, 100F))
        TableLayoutPanel1.Size = New Size(278, 323)
        TableLayoutPanel1.TabIndex = 0
        ' 
        ' Label9
        ' 
        Label9.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Label9, 2)
        Label9.Location = New Point(3, 0)
        Label9.Name = "Label9"
        Label9.Size = New Size(58, 13)
        Label9.TabIndex = 10
        Label9.Text = "Chart Title:"
        ' 
        ' tbChartTitle
        ' 
        tbChartTitle.Anchor = AnchorStyles.Left Or AnchorStyles.Right
        tbChartTitle.Location = New Point(3, 17)
        tbChartTitle.Name = "tbChartTitle"
        tbChartTitle.Size = New Size(242, 20)
        tbChartTitle.TabIndex = 11
        ' 
        ' btnSetChartTitle
        ' 
        btnSetChartTitle.Location = New Point(251, 16)
        btnSetChartTitle.Name = "btnSetChartTitle"
        btnSetChartTitle.Size = New Size(24, 22)
        btnSetChartTitle.TabIndex = 12
        btnSetChartTitle.Text = "..."
        btnSetChartTitle.UseVisualStyleBackColor = True
        ' 
        ' Label4
        ' 
        Label4.AutoSize = True
        TableLayoutPanel1.SetColumnSpan(Label4, 2)
        Label4.Location = New Point(3, 56)
        Label4.Margin = New Padding(3, 15, 3, 0)
        Label4.Name = "Label4"
        Label4.Size = New Size(121, 13)
        Label4.TabIndex = 13
        Label4.Text = "Inner Chart Area Border:"
        ' 
        ' cbAutoscaleBorder
        ' 
        cbAutoscaleBorder.AutoSize = True
        cbAutoscaleBorder.Checked = True
        cbAutoscaleBorder.CheckState = CheckState.Checked
        TableLayoutPanel1.SetColumnSpan(cbAutoscaleBorder, 2)
        cbAutoscaleBorder.Location = New Point(3, 72)
        cbAutoscaleBorder.Name = "cbAutoscaleBorder"
        cbAutoscaleBorder.Size = New Size(73, 17)
        cbAutoscaleBorder.TabIndex = 14
        cbAutoscaleBorder.Text = "Automatic"
        cbAutoscaleBorder.UseVisualStyleBackColor = True
        ' 
        ' GraphBorderControl1
        ' 
        GraphBorderControl1.BorderStyle = BorderStyle.FixedSingle
        TableLayoutPanel1.SetColumnSpan(GraphBorderControl1, 2)
        GraphBorderControl1.DefinedBorders = New Padding(100)
        GraphBorderControl1.Dock = DockStyle.Fill
        GraphBorderControl1.Location = New Point(3, 95)
        GraphBorderControl1.Name = "GraphBorderControl1"
        GraphBorderControl1.Size = New Size(272, 115)
        GraphBorderControl1.TabIndex = 15
        ' 
        ' ChartAreaLayoutControl
        ' 
        AutoScaleMode = AutoScaleMode.Inherit
        Controls.Add(TableLayoutPanel1)
        Name = "ChartAreaLayoutControl"
        Size = New Size(278, 323)
        TableLayoutPanel1.ResumeLayout(False)
        TableLayoutPanel1.PerformLayout()
        ResumeLayout(False)
    End Sub

    Private WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Private WithEvents Label9 As System.Windows.Forms.Label
    Private WithEvents tbChartTitle As System.Windows.Forms.TextBox
    Private WithEvents btnSetChartTitle As System.Windows.Forms.Button
    Private WithEvents Label4 As System.Windows.Forms.Label
    Private WithEvents cbAutoscaleBorder As System.Windows.Forms.CheckBox
    Private WithEvents GraphBorderControl1 As GraphBorderControl

End Class
End Namespace
