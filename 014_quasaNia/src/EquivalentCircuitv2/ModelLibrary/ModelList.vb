' Shows a list of library models in a grid, filtered by a category combo box. ShowModels stores
' the list and fills the combo with the distinct groups. It then selects the first group, and
' through SelectedIndexChanged the bound row list is rebuilt for that group. Each grid row is a
' ListedModel holding one comment of a model. Button columns either open that comment's resource
' or raise ModelUseRequested with the model name. The grid reads the BindingList through a
' BindingSource, so clearing and adding rows is all it takes to update the display.
Imports System.ComponentModel
Imports quasaNia.jwToolTypes
Imports quasaNia.EquivalentCircuitv2.ModelLibrary
Imports quasaNia.GeneralTools
Namespace EquivalentCircuitv2.ModelLibrary
Public Class ModelList


#Region " public declarations and interface"

#Region " Class variables "

    ''' <summary>
    ''' Set only by ShowModels; the category methods read it and assume it has been set.
    ''' </summary>
    Private shownModels As IList(Of LibraryModel)
    ''' <summary>
    ''' Editing, adding and removing are turned off, so users can't change rows in the grid; only
    ''' ShowModelGroup changes this list.
    ''' </summary>
    Private ReadOnly models As BindingList(Of ListedModel)
    Private ReadOnly bdsModels As BindingSource

#End Region

#Region " Public events "

    Public Event ModelUseRequested As ModelUseRequestedEventHandler

#End Region

#Region " Public methods "

    Public Sub New()
        InitializeComponent()
        ' Columns come from the designer, so automatic generation is off to keep ListedModel's
        ' properties from adding extra columns.
        MarkedDGV1.AutoGenerateColumns = False
        models = New BindingList(Of ListedModel)
        models.AllowEdit = False
        models.AllowNew = False
        models.AllowRemove = False
        bdsModels = New BindingSource()
        bdsModels.DataSource = models
        MarkedDGV1.DataSource = bdsModels
    End Sub

    ''' <summary>
    ''' Categories must be filled before the current category is read, because ShowCurrentCategory
    ''' depends on the combo's selection.
    ''' </summary>
    Public Sub ShowModels(models As IList(Of LibraryModel))
        shownModels = models
        ShowCategories()
        ShowCurrentCategory()
    End Sub

#End Region

#End Region

#Region " private code "

#Region " Private Methods "

    Private Function GetCategories() As List(Of String)
        ' Groups keep the order of their first appearance, and Distinct uses default string
        ' equality, so "RC" and "rc" would become two categories.
        Return shownModels.Select(Function(m As LibraryModel) m.Group).Distinct.ToList
    End Function

    Private Sub ShowCategories()
        Dim items As Object() = GetCategories.Cast(Of Object).ToArray
        cbCategory.Items.Clear()
        cbCategory.Items.AddRange(items)
        ' Items.Clear resets the selection to -1, so this always raises SelectedIndexChanged,
        ' which fills the grid. With no models nothing is selected and the grid is emptied.
        If items.Length > 0 Then
            cbCategory.SelectedIndex = 0
        End If
    End Sub

    Private Sub ShowCurrentCategory()
        ' No selection maps to the empty group, which ShowModelGroup treats as "show nothing".
        Dim group As String = If(cbCategory.SelectedIndex < 0, "", cbCategory.Items(cbCategory.SelectedIndex).ToString)
        ShowModelGroup(group)
    End Sub

    Private Sub ShowModelGroup(group As String)
        models.Clear()
        If Not String.IsNullOrEmpty(group) Then
            Dim categoryModels As IEnumerable(Of LibraryModel) = shownModels.Where(Function(m As LibraryModel) m.Group = group)
            For Each m As LibraryModel In categoryModels
                ' A model with three comments gives three rows with the same model name, and a
                ' model with no comments still gets one row (index -1) so it can be used.
                If m.Comments Is Nothing OrElse m.Comments.Count = 0 Then
                    models.Add(New ListedModel(m, -1))
                Else
                    For i As Integer = 0 To m.Comments.Count - 1
                        models.Add(New ListedModel(m, i))
                    Next
                End If
            Next
            ' Applied after each refill so column widths fit the new rows.
            For Each col As DataGridViewColumn In MarkedDGV1.Columns
                col.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            Next
        End If
    End Sub

    Private Sub MarkedDGV1_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles MarkedDGV1.CellContentClick
        Dim col As DataGridViewColumn = MarkedDGV1.Columns(e.ColumnIndex)
        ' Only button cells act, and clicks on text cells are ignored.
        If Not col.GetType() = GetType(DataGridViewButtonColumn) Then
            Exit Sub
        End If
        ' Rows are bound to ListedModel objects, so the bound item is this row's wrapper.
        Dim model As ListedModel = DirectCast(MarkedDGV1.Rows(e.RowIndex).DataBoundItem, ListedModel)
        If col.Name = "colOpenModelLink" Then
            OpenModelLink(model)
            Exit Sub
        ElseIf col.Name = "colUseModel" Then
            RaiseEvent ModelUseRequested(Me, New ModelUseRequestedEventArgs() With {.Model = model.Model})
        End If
    End Sub

    Private Sub OpenModelLink(model As ListedModel)
        ' Uses the full value, not the shortened text shown in the Resource column.
        Dim fullResource As String = model.GetFullResource()
        If Not String.IsNullOrEmpty(fullResource) Then
            Dim resourceType As CommentResourceType = model.GetResourceType()
            If resourceType = CommentResourceType.DOI Then
                ' DOI - only validated form (the other is a link)
                Process.Start("https://doi.org/" & fullResource)
            ElseIf resourceType = CommentResourceType.Link AndAlso GetWebLink(fullResource) IsNot Nothing Then
                ' link
                Process.Start(GetWebLink(fullResource).AbsoluteUri)
            Else
                ' unknown form - copy to clipboard and warn
                Dim copySuccess As Boolean = modGeneralTools.SetClipboardText(fullResource, True)
                MessageBox.Show(Me.ParentForm, "The resource can't be opened directly: " & fullResource & If(copySuccess, vbCrLf & "The resource was copied to the clipboard.", ""), "Undefined resource", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show(Me.ParentForm, "No resource defined for this model", "No resource", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' Accepts only absolute http or https URIs. A host name without a scheme or a mailto: value
    ''' gives Nothing, so the caller falls back to the clipboard.
    ''' </summary>
    Private Shared Function GetWebLink(resource As String) As Uri
        Dim link As Uri = Nothing
        If Uri.TryCreate(resource, UriKind.Absolute, link) AndAlso (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps) Then
            Return link
        End If
        Return Nothing
    End Function

    Private Sub cbCategory_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbCategory.SelectedIndexChanged
        ShowCurrentCategory()
    End Sub

#End Region

    Private Class ListedModel
        Private Const maxResourceLength As Integer = 35

        Private fullResource As String
        Private resourceType As CommentResourceType

        Public ReadOnly Property Model As String

        ''' <summary>
        ''' A 50-character resource shows as its first 35 characters plus " ..." (39 characters),
        ''' and 35 or fewer are shown unchanged; the constructor never leaves fullResource as
        ''' Nothing.
        ''' </summary>
        Public ReadOnly Property Resource As String
            Get
                If fullResource.Length > maxResourceLength Then
                    Return fullResource.Substring(0, maxResourceLength) & " ..."
                Else
                    Return fullResource
                End If
            End Get
        End Property

        Public ReadOnly Property Comment As String

        ''' <summary>
        ''' An index of -1 leaves resourceType at the enum's default, but the empty resource makes
        ''' OpenModelLink show "No resource" before the type is read.
        ''' </summary>
        Public Sub New(source As LibraryModel, commentIndex As Integer)
            Me.Model = source.Model
            If commentIndex > -1 Then
                fullResource = source.Comments(commentIndex).Resource
                If fullResource Is Nothing Then
                    fullResource = ""
                End If
                Me.Comment = source.Comments(commentIndex).Comment
                resourceType = source.Comments(commentIndex).ResourceType
            Else
                fullResource = ""
                Me.Comment = ""
            End If
        End Sub

        ''' <summary>
        ''' Gives OpenModelLink the untruncated resource.
        ''' </summary>
        Public Function GetFullResource() As String
            Return fullResource
        End Function

        Public Function GetResourceType() As CommentResourceType
            Return resourceType
        End Function

    End Class

#End Region

End Class
''' <summary>
''' Carries the model name of the row whose use button was clicked.
''' </summary>
Public Class ModelUseRequestedEventArgs
    Inherits EventArgs
    Public Property Model As String
End Class
End Namespace
