' A palette control that turns the provider's loaded circuit elements into image buttons and turns
' clicks into requests to add those elements to a circuit string. Setup must run before the
' buttons exist, because CreateButtons reads the provider for both the element list and the
' rendered images. Every click goes through AddElement, which raises AddElementRequested with an
' element string and a connection type. The TLM wizard first asks the host for the current circuit
' through CurrentElementRequested. The Debye builder raises FullReplacementRequested instead, and
' the host performs every actual edit.
Namespace EquivalentCircuitv2.ModelBuilder
Public Class ElementButtons

    Private provider As clsChainProvider
    Private libBuiltinPath As String
    Private libUserPath As String

    Public Event AddElementRequested(ByVal sender As Object, ByVal e As AddElementRequestedEventArgs)
    Public Event FullReplacementRequested As AddElementRequestedEventHandler
    Public Event CurrentElementRequested As AddElementRequestedEventHandler

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Can be called again: CreateButtons rebuilds everything, and removing the wizard handler
    ''' before adding it keeps exactly one Click handler on btnTLMWizard however often Setup runs.
    ''' </summary>
    Public Sub Setup(provider As clsChainProvider, libBuiltinPath As String, libUserPath As String)
        Me.provider = provider
        Me.libBuiltinPath = libBuiltinPath
        Me.libUserPath = libUserPath
        CreateButtons()
        RemoveHandler btnTLMWizard.Click, AddressOf btnTLMWizard_Click
        AddHandler btnTLMWizard.Click, AddressOf btnTLMWizard_Click
    End Sub

    Private Sub AddElement(element As String, connection As ConnectionType)
        Dim eA As New AddElementRequestedEventArgs() With {.Element = element, .Connection = connection}
        RaiseEvent AddElementRequested(Me, eA)
    End Sub

    ''' <summary>
    ''' Bound to MouseUp, so e is always a MouseEventArgs. A left click uses the series/parallel
    ''' choice from cbSer, and any other mouse button always adds the element in parallel.
    ''' </summary>
    Private Sub MainElementButtonClicked(sender As Object, e As EventArgs)
        Dim eA As MouseEventArgs = CType(e, MouseEventArgs)
        Dim tag As ButtonTag = TryCast(CType(sender, Control).Tag, ButtonTag)
        If tag IsNot Nothing Then
            Dim textToenter As String = tag.TextToEnter
            If eA.Button = MouseButtons.Left Then
                Dim connection As ConnectionType = If(cbSer.Checked, ConnectionType.Series, ConnectionType.Parallel)
                AddElement(textToenter, connection)
            Else
                AddElement(textToenter, ConnectionType.Parallel)
            End If
        End If
    End Sub

    Private Sub HandleMainElementMouseEnter(sender As Object, e As EventArgs)
        Dim tag As ButtonTag = TryCast(DirectCast(sender, Control).Tag, ButtonTag)
        If tag IsNot Nothing Then
            LblHoverElement.Text = tag.HoverText
        End If
    End Sub
    Private Sub HandleMainElementMouseLeave(sender As Object, e As EventArgs)
        LblHoverElement.Text = String.Empty
    End Sub

    Private Sub CreateButtons()
        Dim dpiFactor As Double
        Using g As Graphics = Me.CreateGraphics
            ' Scales against the 96 DPI baseline. At 144 DPI the factor is 1.5, so the 33-pixel
            ' buttons become 49.5, which rounds to 50 when converted to the Integer Size.
            dpiFactor = g.DpiX / 96
        End Using

        flpMainButtons.SuspendLayout()

        ' Disposing a control removes it from its parent, so the loop runs backwards to keep the
        ' indices valid. This stops repeated Setup calls from stacking old buttons and their
        ' handlers.
        For i As Integer = flpMainButtons.Controls.Count - 1 To 0 Step -1
            flpMainButtons.Controls(i).Dispose()
        Next
        flpMainButtons.Controls.Clear()

        ' Groups elements by DefinedVariable in descending order, so "R" comes before "C", then
        ' orders each group by SortIndex. The button order follows this list.
        Dim l As List(Of CircuitElement) = provider.LoadedElements.OrderByDescending(Function(e) e.DefinedVariable).ThenBy(Function(e) e.SortIndex).ToList
        For Each element As CircuitElement In l
            ' TLM elements get no button of their own; the single TLM button added after the loop
            ' opens the wizard instead.
            If element.IsTLM Then Continue For
            Dim b As New GeneralTools.NoSelectButton With {.Text = ""}
            With b
                ' The tag holds the abbreviation sent on click and the name shown in
                ' LblHoverElement while the pointer is over the button.
                .Tag = New ButtonTag With {.TextToEnter = element.Abbreviation, .HoverText = element.Name}
                .Size = New Size(33 * dpiFactor, 33 * dpiFactor)
                .Margin = New Padding(4, 3, 0, 0)
                Dim ch As Chain = provider.ChainFromString(element.Abbreviation)
                .Image = provider.GetChainImage(ch, 0.75 * dpiFactor, Color.Transparent, False)
                .FlatAppearance.BorderColor = Color.Black
                .FlatStyle = FlatStyle.Flat
                ' Only elements whose DefinedVariable is exactly "C" are lavender; every other
                ' element uses AliceBlue.
                If element.DefinedVariable = "C" Then
                    .BackColor = Color.Lavender
                Else
                    .BackColor = Color.AliceBlue
                End If
            End With
            ToolTip1.SetToolTip(b, "Formula: " & element.ElementFormula & vbNewLine & element.ElementDescription)
            AddHandler b.MouseUp, AddressOf MainElementButtonClicked
            AddHandler b.MouseEnter, AddressOf HandleMainElementMouseEnter
            AddHandler b.MouseLeave, AddressOf HandleMainElementMouseLeave
            flpMainButtons.Controls.Add(b)
        Next

        Dim TLMBtn As New GeneralTools.NoSelectButton
        With TLMBtn
            .CenterDrawnText = "TLM"
            .Size = New Size(33 * dpiFactor, 33 * dpiFactor)
            .Margin = New Padding(4, 3, 0, 0)
            With TLMBtn
                .FlatAppearance.BorderColor = Color.Black
                .FlatStyle = FlatStyle.Flat
                ' Wired directly, without RemoveHandler, because this button is newly created on
                ' each rebuild.
                AddHandler .Click, AddressOf btnTLMWizard_Click
                .BackColor = Color.AliceBlue
            End With
        End With
        flpMainButtons.Controls.Add(TLMBtn)
        flpMainButtons.ResumeLayout()

        ' partial circuit buttons

        For Each ctrl As Control In gbChains.Controls
            ' Only designer buttons in gbChains whose Tag is a ButtonTag with non-empty
            ' TextToEnter get a rendered image at 0.6 scale and lose their text. Other controls
            ' keep their designer appearance.
            If TypeOf ctrl Is Button Then
                Dim button As Button = CType(ctrl, Button)
                Dim tag As ButtonTag = TryCast(button.Tag, ButtonTag)
                If tag IsNot Nothing Then
                    If Not String.IsNullOrEmpty(tag.TextToEnter) Then
                        Dim chain As Chain = provider.ChainFromString(tag.TextToEnter)
                        button.Image = provider.GetChainImage(chain, 0.6 * dpiFactor, Color.Transparent, False)
                        ctrl.Text = ""
                        With button
                            .FlatAppearance.BorderColor = Color.Black
                            .FlatStyle = FlatStyle.Flat
                            .BackColor = Color.AliceBlue
                        End With
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' The host may fill eA.Element during CurrentElementRequested. If it leaves it Nothing, the
    ''' wizard keeps its own starting circuit. The result is added in series only when the dialog
    ''' returns OK.
    ''' </summary>
    Private Sub btnTLMWizard_Click(sender As Object, e As EventArgs)
        Using dlg As New TLMWizard(provider, libBuiltinPath, libUserPath)
            dlg.Icon = Me.ParentForm.Icon
            Dim eA As New AddElementRequestedEventArgs
            RaiseEvent CurrentElementRequested(Me, eA)
            Dim element As String = eA.Element
            If element IsNot Nothing Then
                dlg.Circuit = element
            End If
            Dim res As DialogResult = dlg.ShowDialog(Me.ParentForm)
            If res = Windows.Forms.DialogResult.OK Then
                AddElement(dlg.Circuit, ConnectionType.Series)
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
    ''' These two send a bracketed pair joined in series, while btnRPser and btnRCser send the
    ''' unbracketed pair joined in parallel. The strings and connections are fixed here, not derived
    ''' from the button names.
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

    ''' <summary>
    ''' A confirmed Debye model replaces the whole circuit rather than being added; the Connection
    ''' of the event args is left at its default.
    ''' </summary>
    Private Sub btnCreateDebyeModel_Click(sender As Object, e As EventArgs) Handles btnCreateDebyeModel.Click
        Using dlg As New frmBuildDebye
            dlg.Icon = Me.ParentForm.Icon
            Dim res As DialogResult = dlg.ShowDialog(Me.ParentForm)
            If res = Windows.Forms.DialogResult.OK Then
                Dim eA As New AddElementRequestedEventArgs() With {.Element = dlg.SelectedModel}
                RaiseEvent FullReplacementRequested(Me, eA)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Per-button data read by the click and hover handlers; a Tag of any other type makes those
    ''' handlers do nothing.
    ''' </summary>
    Private Class ButtonTag
        Property TextToEnter As String
        Property HoverText As String
    End Class

End Class
End Namespace
