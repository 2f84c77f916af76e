' A user control for choosing an equivalent-circuit model string and then picking one constant
' phase element and one resistor from its preview. The text in TbModel, typed directly or set by
' the model builder dialog, becomes the model, and each change to it clears both chosen indices.
' Clicks on preview elements set those indices. Initialize must run first: UpdateSelectionDisplay
' exits while provider is Nothing, and the text-change handler is attached only there. The labels
' show each selection by its in-circuit name, or "---" when nothing is selected.
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.EquivalentCircuitv2.ModelBuilder

Namespace LanteTixUI
Public Class CPESelectorControl

    Private ReadOnly dpiScale As Single = 1.0

    Public Sub New()
        MyBase.New

        InitializeComponent()
        ' A Graphics object for the desktop (handle zero) gives the screen's horizontal DPI, and
        ' dividing by 96 turns it into a scale factor; for example, 144 DPI gives 1.5.
        Using g = Graphics.FromHwnd(IntPtr.Zero)
            dpiScale = g.DpiX / 96.0!
        End Using
        ' The control starts with an empty model and both indices at -1, which means nothing is
        ' chosen.
        ResetSelection()
    End Sub

    Private provider As clsChainProvider
    Private libraryBuiltInPath As String
    Private userModelLibraryPath As String

    Public Sub Initialize(provider As clsChainProvider,
                          libraryBuiltInPath As String,
                          userModelLibraryPath As String,
                          presetModels As IEnumerable(Of String))
        Me.provider = provider
        Me.libraryBuiltInPath = libraryBuiltInPath
        Me.userModelLibraryPath = userModelLibraryPath

        EquivalentCircuitPreview1.Provider = provider

        TbModel.Items.Clear()
        For Each p In presetModels
            TbModel.Items.Add(p)
        Next
        ' This is attached after the preset items are loaded, so model text is followed only once
        ' Initialize has run.
        AddHandler TbModel.TextChanged, AddressOf HandleModelChanged
        UpdateSelectionDisplay()
    End Sub

    Private Sub UpdateSelectionDisplay()
        If provider Is Nothing Then Exit Sub

        If Not String.IsNullOrEmpty(SelectedModel) Then
            LblModelSelection.Text = SelectedModel

            ' A string the provider cannot parse yields Nothing; the preview is then cleared and
            ' both selections show "---", while the label still shows the raw text.
            Dim chain As Chain = provider.ChainFromString(SelectedModel)
            If chain Is Nothing Then
                EquivalentCircuitPreview1.Circuit = String.Empty
                LblCPESelection.Text = "---"
                LblResistorSelection.Text = "---"
            Else
                EquivalentCircuitPreview1.Circuit = SelectedModel

                Dim elements As List(Of CircuitElement) = chain.GetAllElements
                ' The indices come from earlier clicks, so they are bounds-checked against the
                ' current element list, and -1 falls into the "---" branch.
                If CPEIndex > -1 AndAlso CPEIndex < elements.Count Then
                    LblCPESelection.Text = elements(CPEIndex).InCircuitName
                Else
                    LblCPESelection.Text = "---"
                End If

                If ResistorIndex > -1 AndAlso ResistorIndex < elements.Count Then
                    LblResistorSelection.Text = elements(ResistorIndex).InCircuitName
                Else
                    LblResistorSelection.Text = "---"
                End If
            End If
        Else
            EquivalentCircuitPreview1.Circuit = String.Empty
            LblModelSelection.Text = "---"
            LblCPESelection.Text = "---"
            LblResistorSelection.Text = "---"
        End If
    End Sub

    Public ReadOnly Property SelectedModel As String
        Get
            Return model
        End Get
    End Property

    Private iCPE As Integer
    Private iRes As Integer
    Private model As String

    Public ReadOnly Property CPEIndex As Integer
        Get
            Return iCPE
        End Get
    End Property

    Public ReadOnly Property ResistorIndex As Integer
        Get
            Return iRes
        End Get
    End Property

    Private Sub EditModel()
        Using frm As New RxBaseIOForm
            ' The dialog is 600 by 750 logical pixels; at a scale of 1.5 that becomes 900 by 1125.
            frm.Size = New Size(CInt(600 * dpiScale), CInt(750 * dpiScale))

            Using builder As New ModelBuilder
                builder.Setup(provider, libraryBuiltInPath, userModelLibraryPath)
                If frm.ShowDialog(ParentForm, "Model Builder", builder) = DialogResult.OK Then
                    ' Setting the text raises TextChanged and so runs HandleModelChanged, which
                    ' resets both selections for the new model.
                    TbModel.Text = builder.Model
                End If
            End Using
        End Using
    End Sub

    Private Sub ResetSelection()
        model = String.Empty
        iCPE = -1
        iRes = -1
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        EditModel()
    End Sub

    Private Sub HandleModelChanged(sender As Object, e As EventArgs)
        ' The reset runs before the new text is read, so indices from the old model never carry
        ' over to the new one.
        ResetSelection()
        model = TbModel.Text
        UpdateSelectionDisplay()
    End Sub

    ''' <summary>
    ''' ElementIndex is a position in GetAllElements order, the same order UpdateSelectionDisplay
    ''' uses for the labels. A click on any other element type changes nothing, and a click on
    ''' another CPE or resistor replaces the earlier choice.
    ''' </summary>
    Private Sub EquivalentCircuitPreview1_CircuitElementClicked(sender As Object, e As EquivalentCircuitPreview.ElementClickedEventArgs) Handles EquivalentCircuitPreview1.CircuitElementClicked
        If e.ElementIndex >= 0 Then
            Dim chain As Chain = provider.ChainFromString(SelectedModel)
            If chain IsNot Nothing Then
                Dim elements As List(Of CircuitElement) = chain.GetAllElements
                If e.ElementIndex < elements.Count Then
                    Dim element As CircuitElement = elements(e.ElementIndex)
                    If TypeOf element Is clsConstantPhaseElement Then
                        iCPE = e.ElementIndex
                    ElseIf TypeOf element Is clsResistor Then
                        iRes = e.ElementIndex
                    End If
                End If

                UpdateSelectionDisplay()
            End If
        End If
    End Sub
End Class
End Namespace
