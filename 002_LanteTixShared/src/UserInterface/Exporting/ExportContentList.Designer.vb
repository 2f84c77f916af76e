Namespace UserInterface.Exporting
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ExportContentList
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.tlpOuterFinish = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.flpContents = New System.Windows.Forms.FlowLayoutPanel()
        Me.lblSubTitle = New System.Windows.Forms.Label()
        Me.btnFunctionHelp = New System.Windows.Forms.Button()
        Me.btnExcludeAll = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tlpOuterFinish.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpOuterFinish
        '
        Me.tlpOuterFinish.BackColor = System.Drawing.Color.Transparent
        Me.tlpOuterFinish.ColumnCount = 3
        Me.tlpOuterFinish.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOuterFinish.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOuterFinish.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tlpOuterFinish.Controls.Add(Me.Panel2, 0, 1)
        Me.tlpOuterFinish.Controls.Add(Me.lblSubTitle, 0, 0)
        Me.tlpOuterFinish.Controls.Add(Me.btnFunctionHelp, 2, 0)
        Me.tlpOuterFinish.Controls.Add(Me.btnExcludeAll, 1, 0)
        Me.tlpOuterFinish.Controls.Add(Me.Label1, 0, 2)
        Me.tlpOuterFinish.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpOuterFinish.Location = New System.Drawing.Point(0, 0)
        Me.tlpOuterFinish.Name = "tlpOuterFinish"
        Me.tlpOuterFinish.RowCount = 3
        Me.tlpOuterFinish.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuterFinish.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpOuterFinish.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tlpOuterFinish.Size = New System.Drawing.Size(811, 458)
        Me.tlpOuterFinish.TabIndex = 5
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.Color.White
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tlpOuterFinish.SetColumnSpan(Me.Panel2, 3)
        Me.Panel2.Controls.Add(Me.flpContents)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 34)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(805, 408)
        Me.Panel2.TabIndex = 4
        '
        'flpContents
        '
        Me.flpContents.AutoSize = True
        Me.flpContents.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.flpContents.BackColor = System.Drawing.Color.White
        Me.flpContents.FlowDirection = System.Windows.Forms.FlowDirection.TopDown
        Me.flpContents.Location = New System.Drawing.Point(5, 5)
        Me.flpContents.Margin = New System.Windows.Forms.Padding(5, 5, 3, 3)
        Me.flpContents.MinimumSize = New System.Drawing.Size(100, 50)
        Me.flpContents.Name = "flpContents"
        Me.flpContents.Size = New System.Drawing.Size(100, 50)
        Me.flpContents.TabIndex = 0
        '
        'lblSubTitle
        '
        Me.lblSubTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSubTitle.AutoSize = True
        Me.lblSubTitle.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubTitle.Location = New System.Drawing.Point(17, 8)
        Me.lblSubTitle.Margin = New System.Windows.Forms.Padding(17, 3, 15, 0)
        Me.lblSubTitle.Name = "lblSubTitle"
        Me.lblSubTitle.Size = New System.Drawing.Size(64, 17)
        Me.lblSubTitle.TabIndex = 6
        Me.lblSubTitle.Text = "Contents"
        '
        'btnFunctionHelp
        '
        Me.btnFunctionHelp.AutoSize = True
        Me.btnFunctionHelp.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnFunctionHelp.BackColor = System.Drawing.Color.RoyalBlue
        Me.btnFunctionHelp.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.btnFunctionHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFunctionHelp.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFunctionHelp.ForeColor = System.Drawing.Color.White
        Me.btnFunctionHelp.Location = New System.Drawing.Point(782, 3)
        Me.btnFunctionHelp.Name = "btnFunctionHelp"
        Me.btnFunctionHelp.Size = New System.Drawing.Size(26, 25)
        Me.btnFunctionHelp.TabIndex = 7
        Me.btnFunctionHelp.Text = "?"
        Me.btnFunctionHelp.UseVisualStyleBackColor = False
        '
        'btnExcludeAll
        '
        Me.btnExcludeAll.AutoSize = True
        Me.btnExcludeAll.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnExcludeAll.Location = New System.Drawing.Point(676, 3)
        Me.btnExcludeAll.Name = "btnExcludeAll"
        Me.btnExcludeAll.Size = New System.Drawing.Size(100, 23)
        Me.btnExcludeAll.TabIndex = 8
        Me.btnExcludeAll.Text = "Exclude All/None"
        Me.btnExcludeAll.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 445)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(312, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "The number of shown individual content editors has been limited!"
        '
        'ExportContentList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpOuterFinish)
        Me.Name = "ExportContentList"
        Me.Size = New System.Drawing.Size(811, 458)
        Me.tlpOuterFinish.ResumeLayout(False)
        Me.tlpOuterFinish.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

    Private WithEvents tlpOuterFinish As Windows.Forms.TableLayoutPanel
    Private WithEvents Panel2 As Windows.Forms.Panel
    Private WithEvents flpContents As Windows.Forms.FlowLayoutPanel
    Private WithEvents lblSubTitle As Windows.Forms.Label
    Private WithEvents btnFunctionHelp As Windows.Forms.Button
    Private WithEvents btnExcludeAll As Windows.Forms.Button
    Private WithEvents Label1 As Windows.Forms.Label
End Class
End Namespace
