' Holds the connection parameters for a licensing server plus its proxy settings, with defaults
' set in the parameterless constructor. The second constructor first runs those defaults, then
' swaps in a caller-supplied ProxySettings and rejects Nothing. ApplyTo copies each scalar value
' onto another instance and passes proxy copying to ProxySettings.ApplyTo, so the target keeps its
' own proxy object.
Imports IxnoTor.Proxy
Imports IxnoTor.Tools

Namespace IxnoTor
Public Class ConnectionSettings
    Public Property FindIPMode As FindIPMode = FindIPMode.NoIPPreference
    Public Property FixedIPToOpen As String = String.Empty

    Public Sub New()
        Me.Server = "dongle.licensing.example"
        Me.HostNameOverride = String.Empty
        Me.Port = 57342
        Me.ForceTLS = False
        Me.SlowConnectionWarning = False
        Me.UseUnicode = False

        'new values 25.11.2020
        Me.PortCheckScheme = "https"
        Me.PortCheckURL = "portcheck.licensing.example"

        Me.FindIPMode = FindIPMode.NoIPPreference
        Me.FixedIPToOpen = String.Empty

        ' _ProxySettings is the backing field of the ReadOnly auto-property, so it can only be
        ' assigned here or in the other constructor.
        Me._ProxySettings = New ProxySettings()
    End Sub

    Public Sub New(ByVal proxySettings As ProxySettings)
        ' Me.New() has to be the first statement; the default proxy object it creates is then
        ' replaced.
        Me.New()
        If proxySettings Is Nothing Then
            Throw New ArgumentNullException("proxySettings")
        End If

        Me._ProxySettings = proxySettings
    End Sub


    Public Property Server As String
    Public Property Port As Int32
    Public Property ForceTLS As Boolean
    Public Property SlowConnectionWarning As Boolean
    Public Property UseUnicode As Boolean
    Public Property HostNameOverride As String

    Public Property PortCheckScheme As String
    Public Property PortCheckURL As String

    Public ReadOnly Property ProxySettings As ProxySettings

    ''' <summary>
    ''' Copies every value into the target; the proxy values go into its own ProxySettings.
    ''' </summary>
    Public Sub ApplyTo(ByVal settings As ConnectionSettings)
        settings.ForceTLS = Me.ForceTLS
        settings.UseUnicode = Me.UseUnicode
        settings.SlowConnectionWarning = Me.SlowConnectionWarning
        settings.Server = Me.Server
        settings.Port = Me.Port
        settings.HostNameOverride = Me.HostNameOverride
        settings.PortCheckScheme = Me.PortCheckScheme
        settings.PortCheckURL = Me.PortCheckURL

        settings.FindIPMode = Me.FindIPMode
        settings.FixedIPToOpen = Me.FixedIPToOpen

        ' Both ProxySettings are non-Nothing, since each constructor sets one and the property is
        ' read-only.
        Me.ProxySettings.ApplyTo(settings.ProxySettings)
    End Sub
End Class
End Namespace
