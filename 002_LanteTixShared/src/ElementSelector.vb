' A dialog that lets the user pick one element of an equivalent circuit. The chosen model string
' is turned into a chain by the provider, and the preview control shows it. Clicking an element in
' the preview stores its index, highlights it, and enables OK. Changing the model resets the
' selection to -1. The caller reads SelectedModel and SelectedElementIndex after the dialog
' returns OK.
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.EquivalentCircuitv2.EquivalentCircuitPreview
Imports quasaNia.EquivalentCircuitv2.clsChainProvider

Public Class ElementSelector
    Private Parameters As List(Of CircuitElement)
    Private Models As List(Of String)
    Public ReadOnly Property SelectedModel As String
    Public ReadOnly Property SelectedElementIndex As Integer
    Private Provider As clsChainProvider
    ''' <summary>
    ''' An empty list lets any element be picked. Once callers add types to it, clicks on elements
    ''' of other types are ignored.
    ''' </summary>
    Public ReadOnly Property AllowedElementTypes As List(Of Type)
    Public Sub New()
        Me.InitializeComponent()
        cbGroups.Enabled = False : _AllowedElementTypes = New List(Of Type)
    End Sub
    Public Sub New(ByVal Models As List(Of String), Prov As clsChainProvider)
        Me.New()
        _SelectedElementIndex = -1
        Me.Models = New List(Of String)
        ' Provider must be set before SelectedIndex is set to 0 below. That assignment raises
        ' SelectedIndexChanged, which already calls RefreshCurrentModelDisplay and needs the
        ' provider.
        Provider = Prov : Me.EquivalentCircuitPreview1.Provider = Prov
        If Models IsNot Nothing AndAlso Models.Count > 0 Then
            Me.Models.AddRange(Models) : Me.cbGroups.Enabled = True
            Me.cbGroups.Items.AddRange(Models.ToArray) : Me.cbGroups.SelectedIndex = 0
        End If
        RefreshCurrentModelDisplay()

    End Sub
    Public Sub SetStepTwoDescription(Text As String)
        lblStep.Text = Text
    End Sub
    Private Sub RefreshCurrentModelDisplay()
        _SelectedElementIndex = -1
        If Me.cbGroups.SelectedIndex = -1 Then Parameters = Nothing : _SelectedModel = Nothing : GoTo 100
        Dim r = cbGroups.SelectedItem.ToString, Chain As Chain = Provider.ChainFromString(r)
        Parameters = Chain.GetAllElements
        EquivalentCircuitPreview1.Circuit = r
        _SelectedModel = r
100:    RefreshParameterDisplay()
    End Sub

    Private Sub RefreshParameterDisplay()
        RefreshEnabled() : RefreshSelection()
    End Sub
    Private Sub EquivalentCircuitPreview1_CircuitElementClicked(sender As Object, e As ElementClickedEventArgs) Handles EquivalentCircuitPreview1.CircuitElementClicked
        If Not e.ElementIndex = -1 Then
            ' The preview's element index is used directly as a position in Parameters.
            Dim el = Parameters(e.ElementIndex)
            If AllowedElementTypes.Count > 0 Then
                If AllowedElementTypes.Contains(el.GetType) = False Then Exit Sub
            End If
            _SelectedElementIndex = e.ElementIndex
            RefreshParameterDisplay()
        End If
    End Sub

    Private Sub RefreshSelection()
        Dim s As New List(Of Integer)
        ' The list holds at most one index; an empty list clears the highlight.
        If _SelectedElementIndex > -1 Then s.Add(_SelectedElementIndex)
        EquivalentCircuitPreview1.SetSelection(s)
    End Sub
    Private Sub RefreshEnabled()
        Me.btnOK.Enabled = _SelectedElementIndex > -1
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK : Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel : Close()
    End Sub

    Private Sub cbGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGroups.SelectedIndexChanged
        RefreshCurrentModelDisplay()
    End Sub
End Class
