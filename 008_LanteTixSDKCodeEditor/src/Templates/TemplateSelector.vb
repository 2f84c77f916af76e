' Shows the template descriptions in a grid and exposes what the user picked: the selected
' template, the target language, the class name and the description. The grid reads the collection
' through a BindingSource set up in the constructor.
Namespace Templates
Public Class TemplateSelector
    Private ReadOnly templates As TemplateDescriptionCollection
    Private ReadOnly bds As BindingSource

    Public Sub New()
        InitializeComponent()
        ' Full-row selection means a click on any cell selects its row, so SelectedRows, which
        ' SelectedTemplate reads, is filled.
        dgvStubs.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' Only the columns already defined on the grid appear, not one per property of the bound
        ' items.
        dgvStubs.AutoGenerateColumns = False
        templates = New TemplateDescriptionCollection
        bds = New BindingSource
        bds.DataSource = templates
        dgvStubs.DataSource = bds
    End Sub

    Public ReadOnly Property SelectedTemplate() As TemplateDescription
        Get
            If dgvStubs.SelectedRows.Count > 0 Then
                ' The row's bound item is the TemplateDescription from the collection, reached
                ' through the BindingSource.
                Return dgvStubs.SelectedRows(0).DataBoundItem
            End If
            Return Nothing
        End Get
    End Property

    Public ReadOnly Property Language As LanteTix_Shared.PluginCode.eLanguage
        Get
            ' C# is returned whenever rbVB is not checked.
            Return If(rbVB.Checked, LanteTix_Shared.PluginCode.eLanguage.ilVB, LanteTix_Shared.PluginCode.eLanguage.ilCS)
        End Get
    End Property

    Public ReadOnly Property ClassName As String
        Get
            Return tbName.Text
        End Get
    End Property

    Public ReadOnly Property Description As String
        Get
            Return TbDescription.Text
        End Get
    End Property
End Class
End Namespace
