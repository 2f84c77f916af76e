' Builds a toolbar of circuit-element buttons from a model provider and reports the user's choices
' to the host through events, without editing a model itself. Setup must run after construction:
' it stores the provider and library paths that the buttons and the TLM wizard depend on. Element
' and group buttons raise AddElementRequested, and the Debye dialog raises
' FullReplacementRequested. The TLM wizard first raises CurrentElementRequested so the host can
' supply the current circuit, then adds the wizard's result in series.
Imports quasaNia
Imports quasaNia.GeneralTools
Imports System.Windows.Forms
Imports LanteTix
Imports LanteTix.MathNG.EISModels

Namespace EISModels.Controls.ModelBuilder
Public Class ElementButtons

    Private provider As EISModelProvider
    Private libBuiltinPath As String
    Private libUserPath As String
    Public Event AddElementRequested As AddElementRequestedEventHandler
    Public Event FullReplacementRequested As AddElementRequestedEventHandler
    ''' <summary>
    ''' Raised with empty args; a handler is expected to fill in Element, and a non-null value
    ''' becomes the wizard's starting circuit.
    ''' </summary>
    Public Event CurrentElementRequested As AddElementRequestedEventHandler

    ' by default, exclude TLM components
    Private Shared ReadOnly ExcludedElements As HashSet(Of String) = New HashSet(Of String) From {
        "Bs", "Bo", "Tlmqo", "Tlmqs", "Tlmeb", "Tlmenb", "Tlmo", "Tlms", "Tlmx"
    }

    Public Sub New()
        InitializeComponent()
    End Sub

    Public Sub Setup(provider As EISModelProvider, libBuiltinPath As String, libUserPath As String)
        Me.provider = provider
        Me.libBuiltinPath = libBuiltinPath
        Me.libUserPath = libUserPath

        CreateButtons()

        ' Removing before adding keeps repeated Setup calls from attaching the handler twice,
        ' which would open the wizard twice per click.
        RemoveHandler btnTLMWizard.Click, AddressOf btnTLMWizard_Click
        AddHandler btnTLMWizard.Click, AddressOf btnTLMWizard_Click
    End Sub

    Private Sub AddElement(element As String, connection As ConnectionType)
        Dim args As New AddElementRequestedEventArgs With {
            .Element = element,
            .Connection = connection
        }
        RaiseEvent AddElementRequested(Me, args)
    End Sub

    Private Sub MainElementButtonClicked(sender As Object, e As EventArgs)
        ' The cast holds only because CreateButtons attaches this handler to MouseUp, which
        ' supplies MouseEventArgs.
        Dim m = CType(e, MouseEventArgs)
        Dim element As String = CType(sender, Control).Tag.ToString()
        If m.Button = MouseButtons.Left Then
            ' A left click follows the cbSer checkbox. Any other mouse button always adds in
            ' parallel, whatever the checkbox says.
            Dim connection As ConnectionType = If(cbSer.Checked, ConnectionType.Series, ConnectionType.Parallel)
            Me.AddElement(element, connection)
        Else
            Me.AddElement(element, ConnectionType.Parallel)
        End If
    End Sub

    Private Sub CreateButtons()
        Dim scale As Double
        Using g = CreateGraphics()
            ' Scale is relative to 96 DPI. At 144 DPI the scale is 1.5, so the 33-pixel minimum
            ' becomes CInt(49.5) = 50 and the image factor becomes 1.125.
            scale = g.DpiX / 96
        End Using

        ' Buttons are disposed from the end, because disposing a child removes it from the
        ' collection and would shift the indices of a forward loop; this also frees buttons from
        ' an earlier Setup.
        For i As Integer = flpMainButtons.Controls.Count - 1 To 0 Step -1
            flpMainButtons.Controls(i).Dispose()
        Next

        flpMainButtons.Controls.Clear()

        ' Each allowed element is instantiated only to read its Abbreviation, which becomes the
        ' button Tag and is parsed back into a model to draw its image.
        Dim ElementProperties As New List(Of CircuitElement(Of Double))
        For Each element In provider.AvailableElements
            ' The HashSet uses ordinal, case-sensitive comparison, so only exact abbreviations are
            ' skipped.
            If Not ExcludedElements.Contains(element) Then
                ElementProperties.Add(provider.CreateElement(element))
            End If
        Next

        For Each ele In ElementProperties
            Dim btn As New NoSelectButton
            btn.Text = String.Empty
            btn.Tag = ele.Abbreviation
            btn.Margin = New Padding(4, 3, 0, 0)
            With btn
                .Image = provider.GetModelImage(provider.Parse(ele.Abbreviation), CSng(0.75 * scale))
                .MinimumSize = New Size(CInt(33 * scale), CInt(33 * scale))
                .AutoSize = True
                .AutoSizeMode = AutoSizeMode.GrowAndShrink
                .FlatAppearance.BorderColor = Color.Black
                .FlatStyle = FlatStyle.Flat
                .BackColor = Color.AliceBlue
                .Padding = New Padding(0)
            End With
            AddHandler btn.MouseUp, AddressOf MainElementButtonClicked
            flpMainButtons.Controls.Add(btn)
        Next
        ' Every rebuild appends this TLM button after the element buttons; it opens the same
        ' wizard as btnTLMWizard.
        Dim btnTLM = New NoSelectButton() With {
            .CenterDrawnText = "TLM",
            .Size = New Size(CInt(33 * scale), CInt(33 * scale)),
            .Margin = New Padding(4, 3, 0, 0)}
        With btnTLM
            .FlatAppearance.BorderColor = Color.Black
            .FlatStyle = FlatStyle.Flat
            AddHandler .Click, AddressOf btnTLMWizard_Click
            .BackColor = Color.AliceBlue
        End With
        flpMainButtons.Controls.Add(btnTLM)

        ' Only group buttons whose Tag holds a model string are restyled with a rendered image;
        ' any other control keeps its designer appearance.
        For Each ctrl As Control In TlpGroupButtons.Controls
            If TypeOf ctrl Is Button Then
                Dim b As Button = CType(ctrl, Button)
                If b.Tag IsNot Nothing AndAlso Not String.IsNullOrEmpty(b.Tag.ToString()) Then
                    Dim model As Model(Of Double) = provider.Parse(b.Tag.ToString())
                    b.Image = provider.GetModelImage(model, CSng(0.7 * scale))
                    b.Padding = New Padding(0)
                    ctrl.Text = String.Empty
                    b.FlatAppearance.BorderColor = Color.Black
                    b.FlatStyle = FlatStyle.Flat
                    b.BackColor = Color.AliceBlue
                End If
            End If
        Next
    End Sub

    Private Sub btnTLMWizard_Click(sender As Object, e As EventArgs)
        Using wizard As New LanteTix_Shared.EISModels.Controls.TLM.TLMWizard(provider, libBuiltinPath, libUserPath)
            wizard.Icon = Me.ParentForm.Icon
            Dim args As New AddElementRequestedEventArgs
            RaiseEvent CurrentElementRequested(Me, args)
            If args.Element IsNot Nothing Then wizard.Circuit = args.Element

            ' Cancelling the wizard adds nothing; OK adds the whole wizard circuit as a single
            ' series element.
            If wizard.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                AddElement(wizard.Circuit, ConnectionType.Series)
            End If
        End Using
    End Sub

    Private Sub btnCo_Click(sender As Object, e As EventArgs) Handles btnCo.Click
        AddElement("Co", ConnectionType.Parallel)
    End Sub

    Private Sub btnCd_Click(sender As Object, e As EventArgs) Handles btnCd.Click
        AddElement("Cd", ConnectionType.Parallel)
    End Sub

    Private Sub btnHv_Click(sender As Object, e As EventArgs) Handles btnHv.Click
        AddElement("Hv", ConnectionType.Parallel)
    End Sub

    ''' <summary>
    ''' The two "par" buttons send the parenthesised pair with a Series connection, while the "ser"
    ''' buttons below send the concatenated pair with a Parallel connection.
    ''' </summary>
    Private Sub btnRPpar_Click(sender As Object, e As EventArgs) Handles btnRPpar.Click
        AddElement("(R)(P)", ConnectionType.Series)
    End Sub

    Private Sub btnRCpar_Click(sender As Object, e As EventArgs) Handles btnRCpar.Click
        AddElement("(R)(C)", ConnectionType.Series)
    End Sub

    Private Sub btnRPser_Click(sender As Object, e As EventArgs) Handles btnRPser.Click
        AddElement("RP", ConnectionType.Parallel)
    End Sub

    Private Sub btnRCser_Click(sender As Object, e As EventArgs) Handles btnRCser.Click
        AddElement("RC", ConnectionType.Parallel)
    End Sub

    Private Sub btnCreateDebyeModel_Click(sender As Object, e As EventArgs) Handles btnCreateDebyeModel.Click
        Using dlg As New quasaNia.EquivalentCircuitv2.frmBuildDebye
            dlg.Icon = Me.ParentForm.Icon
            If dlg.ShowDialog(Me.ParentForm) = DialogResult.OK Then
                ' This replaces the host's model rather than appending to it, so Connection is
                ' left at its default.
                RaiseEvent FullReplacementRequested(Me, New AddElementRequestedEventArgs() With {.Element = dlg.SelectedModel})
            End If
        End Using
    End Sub

End Class
End Namespace
