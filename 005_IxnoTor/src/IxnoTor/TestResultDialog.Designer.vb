Namespace IxnoTor
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TestResultDialog
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestResultDialog))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BtnClose = New System.Windows.Forms.Button()
        Me.BtnCopy = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.BtnSaveFile = New System.Windows.Forms.Button()
        Me.TbData = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LblMail = New System.Windows.Forms.LinkLabel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TreeView1 = New System.Windows.Forms.TreeView()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnClose, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnCopy, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.BtnSaveFile, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TbData, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.LblMail, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TreeView1, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 9
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(456, 481)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Location = New System.Drawing.Point(3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(188, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "Test data was generated successfully!"
        '
        'BtnClose
        '
        Me.BtnClose.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.BtnClose.AutoSize = True
        Me.BtnClose.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel1.SetColumnSpan(Me.BtnClose, 2)
        Me.BtnClose.Location = New System.Drawing.Point(186, 274)
        Me.BtnClose.Name = "BtnClose"
        Me.BtnClose.Padding = New System.Windows.Forms.Padding(5)
        Me.BtnClose.Size = New System.Drawing.Size(84, 33)
        Me.BtnClose.TabIndex = 3
        Me.BtnClose.Text = "Close dialog"
        Me.BtnClose.UseVisualStyleBackColor = True
        '
        'BtnCopy
        '
        Me.BtnCopy.AutoSize = True
        Me.BtnCopy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnCopy.Location = New System.Drawing.Point(231, 235)
        Me.BtnCopy.Name = "BtnCopy"
        Me.BtnCopy.Padding = New System.Windows.Forms.Padding(5)
        Me.BtnCopy.Size = New System.Drawing.Size(109, 33)
        Me.BtnCopy.TabIndex = 2
        Me.BtnCopy.Text = "Copy to clipboard"
        Me.BtnCopy.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 2)
        Me.Label1.Location = New System.Drawing.Point(3, 141)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 10, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(372, 78)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = resources.GetString("Label1.Text")
        '
        'BtnSaveFile
        '
        Me.BtnSaveFile.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.BtnSaveFile.AutoSize = True
        Me.BtnSaveFile.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BtnSaveFile.Location = New System.Drawing.Point(136, 235)
        Me.BtnSaveFile.Name = "BtnSaveFile"
        Me.BtnSaveFile.Padding = New System.Windows.Forms.Padding(5)
        Me.BtnSaveFile.Size = New System.Drawing.Size(89, 33)
        Me.BtnSaveFile.TabIndex = 1
        Me.BtnSaveFile.Text = "Save to file..."
        Me.BtnSaveFile.UseVisualStyleBackColor = True
        '
        'TbData
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TbData, 2)
        Me.TbData.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TbData.Location = New System.Drawing.Point(3, 326)
        Me.TbData.Multiline = True
        Me.TbData.Name = "TbData"
        Me.TbData.ReadOnly = True
        Me.TbData.ScrollBars = System.Windows.Forms.ScrollBars.Both
        Me.TbData.Size = New System.Drawing.Size(450, 152)
        Me.TbData.TabIndex = 4
        Me.TbData.WordWrap = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 310)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(134, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Review the collected data:"
        '
        'LblMail
        '
        Me.LblMail.AutoSize = True
        Me.LblMail.Location = New System.Drawing.Point(3, 219)
        Me.LblMail.Name = "LblMail"
        Me.LblMail.Size = New System.Drawing.Size(121, 13)
        Me.LblMail.TabIndex = 6
        Me.LblMail.TabStop = True
        Me.LblMail.Text = "support@vendor.example"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label4, 2)
        Me.Label4.Location = New System.Drawing.Point(3, 13)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(262, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Please review suggested solutions for found problems:"
        '
        'TreeView1
        '
        Me.TableLayoutPanel1.SetColumnSpan(Me.TreeView1, 2)
        Me.TreeView1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TreeView1.Location = New System.Drawing.Point(3, 29)
        Me.TreeView1.Name = "TreeView1"
        Me.TreeView1.Size = New System.Drawing.Size(450, 99)
        Me.TreeView1.TabIndex = 9
        '
        'TestResultDialog
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(462, 487)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "TestResultDialog"
        Me.Padding = New System.Windows.Forms.Padding(3)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Test Results Generated"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Private WithEvents TableLayoutPanel1 As TableLayoutPanel
    Private WithEvents BtnClose As Button
    Private WithEvents BtnCopy As Button
    Private WithEvents Label1 As Label
    Private WithEvents BtnSaveFile As Button
    Private WithEvents TbData As TextBox
    Private WithEvents Label2 As Label
    Private WithEvents LblMail As LinkLabel
    Private WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents TreeView1 As TreeView
End Class
End Namespace
