Namespace EISModels.Controls.ModelLibrary
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddModelDialog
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
        Me.lblAddModel = New System.Windows.Forms.Label()
        Me.lblToGroup = New System.Windows.Forms.Label()
        Me.cbGroup = New System.Windows.Forms.ComboBox()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.btnOK = New System.Windows.Forms.Button()
        Me.tbComment = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.tbResource = New System.Windows.Forms.TextBox()
        Me.cbResourceType = New System.Windows.Forms.ComboBox()
        Me.ModelInputBox1 = New LanteTix_Shared.EISModels.Controls.ModelBuilder.ModelInputBox()
        Me.SuspendLayout()
        '
        'lblAddModel
        '
        Me.lblAddModel.AutoSize = True
        Me.lblAddModel.Location = New System.Drawing.Point(6, 9)
        Me.lblAddModel.Name = "lblAddModel"
        Me.lblAddModel.Size = New System.Drawing.Size(60, 13)
        Me.lblAddModel.TabIndex = 50
        Me.lblAddModel.Text = "Add model:"
        '
        'lblToGroup
        '
        Me.lblToGroup.AutoSize = True
        Me.lblToGroup.Location = New System.Drawing.Point(6, 65)
        Me.lblToGroup.Name = "lblToGroup"
        Me.lblToGroup.Size = New System.Drawing.Size(49, 13)
        Me.lblToGroup.TabIndex = 51
        Me.lblToGroup.Text = "to group:"
        '
        'cbGroup
        '
        Me.cbGroup.FormattingEnabled = True
        Me.cbGroup.Location = New System.Drawing.Point(9, 81)
        Me.cbGroup.Name = "cbGroup"
        Me.cbGroup.Size = New System.Drawing.Size(339, 21)
        Me.cbGroup.TabIndex = 52
        '
        'btnCancel
        '
        Me.btnCancel.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.btnCancel.Image = Global.LanteTix_Shared.My.Resources.Resources.Cancel
        Me.btnCancel.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnCancel.Location = New System.Drawing.Point(232, 217)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(105, 28)
        Me.btnCancel.TabIndex = 54
        Me.btnCancel.Text = "Cancel"
        Me.btnCancel.UseVisualStyleBackColor = True
        '
        'btnOK
        '
        Me.btnOK.Anchor = System.Windows.Forms.AnchorStyles.Bottom
        Me.btnOK.Image = Global.LanteTix_Shared.My.Resources.Resources.ArrowSingleRightSmall
        Me.btnOK.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.btnOK.Location = New System.Drawing.Point(121, 217)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(105, 28)
        Me.btnOK.TabIndex = 53
        Me.btnOK.Text = "OK"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'tbComment
        '
        Me.tbComment.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbComment.Location = New System.Drawing.Point(9, 133)
        Me.tbComment.Name = "tbComment"
        Me.tbComment.Size = New System.Drawing.Size(434, 20)
        Me.tbComment.TabIndex = 55
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 117)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 13)
        Me.Label3.TabIndex = 56
        Me.Label3.Text = "Comment (optional):"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 158)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(106, 13)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "Link / DOI (optional):"
        '
        'tbResource
        '
        Me.tbResource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tbResource.Location = New System.Drawing.Point(99, 174)
        Me.tbResource.Name = "tbResource"
        Me.tbResource.Size = New System.Drawing.Size(344, 20)
        Me.tbResource.TabIndex = 57
        '
        'cbResourceType
        '
        Me.cbResourceType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cbResourceType.FormattingEnabled = True
        Me.cbResourceType.Items.AddRange(New Object() {"DOI:", "Link:"})
        Me.cbResourceType.Location = New System.Drawing.Point(9, 174)
        Me.cbResourceType.Name = "cbResourceType"
        Me.cbResourceType.Size = New System.Drawing.Size(84, 21)
        Me.cbResourceType.TabIndex = 59
        '
        'ModelInputBox1
        '
        Me.ModelInputBox1.Location = New System.Drawing.Point(9, 26)
        Me.ModelInputBox1.Margin = New System.Windows.Forms.Padding(0)
        Me.ModelInputBox1.Model = ""
        Me.ModelInputBox1.Name = "ModelInputBox1"
        Me.ModelInputBox1.Size = New System.Drawing.Size(434, 36)
        Me.ModelInputBox1.TabIndex = 60
        '
        'AddModelDialog
        '
        Me.AcceptButton = Me.btnOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(459, 261)
        Me.Controls.Add(Me.ModelInputBox1)
        Me.Controls.Add(Me.cbResourceType)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.tbResource)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.tbComment)
        Me.Controls.Add(Me.btnCancel)
        Me.Controls.Add(Me.btnOK)
        Me.Controls.Add(Me.cbGroup)
        Me.Controls.Add(Me.lblToGroup)
        Me.Controls.Add(Me.lblAddModel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.SizableToolWindow
        Me.Name = "AddModelDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Add Model to Library"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblAddModel As Label
    Friend WithEvents lblToGroup As Label
    Friend WithEvents cbGroup As ComboBox
    Friend WithEvents btnCancel As Button
    Friend WithEvents btnOK As Button
    Friend WithEvents tbComment As TextBox
    Friend WithEvents Label3 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents tbResource As TextBox
    Friend WithEvents cbResourceType As ComboBox
    Friend WithEvents ModelInputBox1 As ModelBuilder.ModelInputBox
End Class
End Namespace
