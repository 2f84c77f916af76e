' A dialog that edits a ConnectionSettings value. The setter copies a value into the controls, and
' the getter builds a fresh ConnectionSettings from the controls each time it is read. Proxy
' settings have no controls here, so they are kept in currentProxySettings between a set and a
' get. The two default buttons reset only their own fields, and OK or Cancel set DialogResult for
' a ShowDialog caller.
Imports IxnoTor.Proxy
Imports IxnoTor.Tools

Namespace IxnoTor
Public Class ConnectionSettingsForm
    Private Const DefaultPortCheckScheme = "https"
    Private Const DefaultPortCheckUrl = "portcheck.licensing.example"
    Private Const DefaultServer = "dongle.licensing.example"
    Private Const DefaultPort = 57342
    Public Sub New()
        InitializeComponent()
        Icon = My.Resources.brilato_Off
        StartPosition = FormStartPosition.CenterParent 'Center on Mainform
    End Sub

    ''' <summary>
    ''' The getter falls through to ForceIPv6 when neither of the other two buttons is checked, and
    ''' the setter maps any unlisted value to the IPv6 button as well.
    ''' </summary>
    Private Property FindIPMode As FindIPMode
        Get
            If RbNoIPPref.Checked Then Return Tools.FindIPMode.NoIPPreference
            If RbForceIPv4.Checked Then
                Return Tools.FindIPMode.ForceIPv4
            Else
                Return Tools.FindIPMode.ForceIPv6
            End If
        End Get
        Set(value As FindIPMode)
            Select Case value
                Case Tools.FindIPMode.NoIPPreference
                    RbNoIPPref.Checked = True
                Case Tools.FindIPMode.ForceIPv4
                    RbForceIPv4.Checked = True
                Case Else
                    RbForceIPv6.Checked = True
            End Select

        End Set
    End Property

    Property ConnectionSettings As ConnectionSettings
        Get
            Dim ProxySettings As ProxySettings = currentProxySettings
            Dim result As New ConnectionSettings(ProxySettings) With {.ForceTLS = CbForceTLS12.Checked, .Port = NumPort.Value, .Server = TbServerAddress.Text, .SlowConnectionWarning = CbWarnSlow.Checked, .UseUnicode = CbUnicode.Checked, .HostNameOverride = TbHostNameOverride.Text, .FixedIPToOpen = TbFixedIPToOpen.Text, .FindIPMode = FindIPMode}
            Dim s() As String = TbPortCheckUrl.Text.Split({"://"}, 2, StringSplitOptions.None)
            If s.Length = 2 Then
                result.PortCheckScheme = s(0)
                result.PortCheckURL = s(1)
            End If
            ' Every read forces the proxy type to None, whatever type was stored.
            result.ProxySettings.Type = ProxyType.None
            Return result
        End Get
        Set(value As ConnectionSettings)
            ' Set the property before reading it, because until then currentProxySettings is
            ' Nothing.
            currentProxySettings = value.ProxySettings
            CbForceTLS12.Checked = value.ForceTLS
            CbUnicode.Checked = value.UseUnicode
            CbWarnSlow.Checked = value.SlowConnectionWarning
            TbServerAddress.Text = value.Server
            NumPort.Value = value.Port
            TbHostNameOverride.Text = value.HostNameOverride
            TbPortCheckUrl.Text = $"{value.PortCheckScheme}://{value.PortCheckURL}"
            TbFixedIPToOpen.Text = value.FixedIPToOpen
            FindIPMode = value.FindIPMode
        End Set
    End Property

    Public Sub ApplyTo(settings As ConnectionSettings)
        ' Builds a snapshot from the current controls and then copies it onto the given settings.
        ConnectionSettings.ApplyTo(settings)
    End Sub
    Private currentProxySettings As ProxySettings

    ''' <summary>
    ''' Resets only the server and port; the other controls keep their values.
    ''' </summary>
    Private Sub BtnDefault_Click(sender As Object, e As EventArgs) Handles BtnDefault.Click
        TbServerAddress.Text = DefaultServer
        NumPort.Value = DefaultPort
    End Sub


    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        DialogResult = DialogResult.OK
        Close()
    End Sub

    Private Sub BtnCancel_Click(sender As Object, e As EventArgs) Handles BtnCancel.Click
        DialogResult = DialogResult.Cancel
        Close()
    End Sub

    Private Sub BtnDefaultPortCheck_Click(sender As Object, e As EventArgs) Handles BtnDefaultPortCheck.Click
        TbPortCheckUrl.Text = $"{DefaultPortCheckScheme}://{DefaultPortCheckUrl}"

    End Sub
End Class
End Namespace
