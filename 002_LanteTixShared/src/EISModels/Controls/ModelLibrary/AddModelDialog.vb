Imports LanteTix_Shared.EISModels.Controls.ModelBuilder

Namespace EISModels.Controls.ModelLibrary

''' <summary>
''' A form to collect information used by the ModelLibrary when adding a model
''' </summary>
''' <remarks></remarks>
Public Class AddModelDialog

    Public Sub New(ByVal parentForm As Form, provider As EISModelProvider)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ModelInputBox1.Setup(provider, Nothing)
        ' Index 0 is "DOI:" and index 1 is "Link:". SetForEdit and GetResourceType depend on this
        ' order.
        cbResourceType.SelectedIndex = 0

        If parentForm IsNot Nothing Then
            BackColor = parentForm.BackColor
            ForeColor = parentForm.ForeColor
            Icon = parentForm.Icon
        End If
    End Sub

    Public Sub SetModel(model As String)
        ModelInputBox1.Model = model
    End Sub

    ''' <summary>
    ''' Setup the dialog to edit an existing model in the library
    ''' </summary>
    ''' <param name="model">The model to edit</param>
    Public Sub SetForEdit(model As LibraryModel)
        Text = "Edit model"
        lblAddModel.Text = "Model expression:"
        lblToGroup.Text = "Group"
        SetModel(model.Model)
        SetGroup(model.Group)
        ' Only the first comment is loaded. With no comments, the fields stay empty and the type
        ' stays DOI.
        If model.Comments.Count > 0 Then
            Dim c As ModelComment = model.Comments(0)
            tbComment.Text = c.Comment
            tbResource.Text = c.Resource
            cbResourceType.SelectedIndex = If(c.ResourceType = CommentResourceType.DOI, 0, 1)

        End If
    End Sub

    Public Sub SetGroup(group As String)
        cbGroup.Text = group
    End Sub

    Public Sub SetExistingGroups(groups As IList(Of String))
        cbGroup.Items.Clear()
        cbGroup.Items.AddRange(groups.ToArray)
        ' Selecting the first group overwrites cbGroup.Text, so call SetGroup after this method.
        If cbGroup.Items.Count > 0 Then
            cbGroup.SelectedIndex = 0
        End If
    End Sub

    Public Function GetModel() As String
        Return ModelInputBox1.Model
    End Function

    Public Function GetComment() As String
        Return tbComment.Text
    End Function

    Public Function GetResource() As String
        Return tbResource.Text
    End Function
    Public Function GetResourceType() As CommentResourceType
        ' Every index other than 0 maps to Link.
        If cbResourceType.SelectedIndex = 0 Then
            Return CommentResourceType.DOI
        Else
            Return CommentResourceType.Link
        End If
    End Function

    Public Function GetGroup() As String
        ' This returns the typed text, so it may name a group that is not in the list.
        Return cbGroup.Text
    End Function

    Private Sub AddModelDialog_Load(sender As Object, e As EventArgs) Handles Me.Load
        Me.MinimumSize = New Size(380, 249)
    End Sub

    ''' <summary>
    ''' btnOK has no DialogResult of its own. OK is set only after the model passes validation, and
    ''' otherwise the dialog stays open.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If String.IsNullOrEmpty(GetModel) OrElse Not ModelInputBox1.IsModelValid Then
            MessageBox.Show(Me.ParentForm, "Please enter a valid model first.", "Not a valid model", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ModelInputBox1.FocusBox()
            Return
        End If
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
