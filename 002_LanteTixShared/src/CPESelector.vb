Imports quasaNia.EquivalentCircuitv2

''' <summary>
''' Represents a dialog allowing the user to choose a CPE and resistor to swap.
''' </summary>
''' <remarks></remarks>
Public Class CPESelector

    ''' <summary>
    ''' Creates an instance without any models; the model selection stays
    ''' disabled.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        cbGroups.Enabled = False
    End Sub

    ''' <summary>
    ''' Creates an instance and completes its initialization such that it
    ''' can be shown to the user.
    ''' </summary>
    ''' <param name="Models">The strings getting enumerated in the drop-down 
    ''' list.</param>
    ''' <param name="Prov">Used to create instances to get them rendered for
    ''' preview.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal Models As List(Of String), ByVal Prov As clsChainProvider)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _SelectedResistorIndex = -1
        ' -1 marks that nothing has been selected yet.
        _SelectedCPEIndex = -1
        ' A separate list is kept, so later changes to the caller's list do not affect this
        ' dialog.
        Me.Models = New List(Of String)
        Me.Models.AddRange(Models)
        Provider = Prov
        Me.EquivalentCircuitPreview1.Provider = Prov
        Me.cbGroups.Items.AddRange(Models.ToArray())
        ' Setting the index raises SelectedIndexChanged, which already loads the model, so
        ' Provider must be assigned before this line. Models must hold at least one entry or this
        ' assignment throws.
        cbGroups.SelectedIndex = 0
        RefreshCurrentModelDisplay()

    End Sub

    ''' <summary>
    ''' Need this to notify the preview control of the current selection.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshCurrentModelDisplay()
        ' Both indices point into Parameters of the previous model, so they are cleared before
        ' Parameters is replaced to keep them from addressing the wrong list.
        _SelectedCPEIndex = -1
        _SelectedResistorIndex = -1
        ' -1 means no item is chosen, which leaves the model and its element list empty.
        If cbGroups.SelectedIndex = -1 Then
            Parameters = Nothing
            lblModelSelection.Text = "---"
            _CurrentModel = Nothing
        Else
            Dim model As String = cbGroups.SelectedItem.ToString()
            Dim TempChain As Chain = Provider.ChainFromString(model)
            Parameters = TempChain.GetAllElements()
            lblModelSelection.Text = model
            EquivalentCircuitPreview1.Circuit = model
            _CurrentModel = model
        End If
        RefreshParameterDisplay()
    End Sub

    Private Sub RefreshParameterDisplay()
        If _SelectedCPEIndex = -1 Then
            lblCPESelection.Text = "---"
        Else
            lblCPESelection.Text =
                Parameters(_SelectedCPEIndex).InCircuitName
        End If

        If _SelectedResistorIndex = -1 Then
            lblResistorSelection.Text = "---"
        Else
            lblResistorSelection.Text =
                Parameters(_SelectedResistorIndex).InCircuitName
        End If

        ' OK stays disabled until both a CPE and a resistor are chosen.
        btnOK.Enabled = _SelectedResistorIndex > -1 AndAlso
            _SelectedCPEIndex > -1

        ' The preview highlights are refreshed on every label update so they always match the
        ' stored indices.
        RefreshSelection()
    End Sub

#Region "Data"
    ''' <summary>
    ''' Stores the elements in the equivalent circuit currently being displayed
    ''' </summary>
    ''' <remarks></remarks>
    Private Parameters As List(Of CircuitElement)

    ''' <summary>
    ''' Holds selectable model strings.
    ''' </summary>
    ''' <remarks></remarks>
    Private Models As List(Of String)

    ''' <summary>
    ''' Conveys the current model present in the preview control.
    ''' </summary>
    ''' <remarks></remarks>
    Private _CurrentModel As String

    Private _SelectedCPEIndex As Integer
    Private SelectedCPE As CircuitElement
    Private _SelectedResistorIndex As Integer
    Private SelectedResistor As CircuitElement
    Private Provider As clsChainProvider
#End Region

#Region "Display Data Interface"
    ''' <summary>
    ''' This is the position in the element list of SelectedModel, or -1 if no CPE is chosen.
    ''' </summary>
    Public ReadOnly Property SelectedCPEIndex() As Integer
        Get
            Return _SelectedCPEIndex
        End Get
    End Property
    Public ReadOnly Property SelectedResistorIndex() As Integer
        Get
            Return _SelectedResistorIndex
        End Get
    End Property

    Public ReadOnly Property SelectedModel() As String
        Get
            Return _CurrentModel
        End Get
    End Property

    Private Sub RefreshSelection()
        Dim IndicesToSelect As New List(Of Integer)
        If _SelectedCPEIndex > -1 Then IndicesToSelect.Add(_SelectedCPEIndex)
        If _SelectedResistorIndex > -1 Then IndicesToSelect.Add(_SelectedResistorIndex)
        ' An empty list clears all highlights in the preview.
        EquivalentCircuitPreview1.SetSelection(IndicesToSelect)
    End Sub
#End Region

    ''' <summary>
    ''' Updates the UI's buttons.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub RefreshEnabled()
        btnOK.Enabled = _SelectedCPEIndex > -1 AndAlso _SelectedResistorIndex > -1
    End Sub

#Region "EventHandlers"
    Private Sub EquivalentCircuitPreview1_CircuitElementClicked(sender As Object, e As EquivalentCircuitPreview.ElementClickedEventArgs) Handles EquivalentCircuitPreview1.CircuitElementClicked
        ' -1 means the click hit no element.
        If e.ElementIndex = -1 Then Return
        Dim SelectedElement As CircuitElement = Parameters(e.ElementIndex)

        ' Clicks on other element types are ignored and keep the current choice. A new CPE or
        ' resistor replaces the previous one of its kind.
        If TypeOf SelectedElement Is clsConstantPhaseElement Then
            SelectedCPE = SelectedElement
            _SelectedCPEIndex = e.ElementIndex
            lblCPESelection.Text = SelectedElement.InCircuitName
        ElseIf TypeOf SelectedElement Is clsResistor Then
            SelectedResistor = SelectedElement
            _SelectedResistorIndex = e.ElementIndex
            lblResistorSelection.Text = SelectedElement.InCircuitName
        End If

        RefreshParameterDisplay()
    End Sub

#End Region

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub cbGroups_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cbGroups.SelectedIndexChanged
        RefreshCurrentModelDisplay()
    End Sub
End Class
