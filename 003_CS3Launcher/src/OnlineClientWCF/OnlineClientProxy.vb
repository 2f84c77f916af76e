' Provides a typed WCF client for the online client contract over a local named pipe.
' GetDefaultProxy pairs the fixed pipe address with the binding from GetDefaultBinding. Each
' contract method forwards straight to the channel that ClientBase supplies, so callers get a
' proxy from GetDefaultProxy and then call operations on it directly.
Imports System.ServiceModel
Imports System.ServiceModel.Channels

Namespace OnlineClientWCF
Public Class OnlineClientProxy
    Inherits ClientBase(Of IOnlineClient)
    Implements IOnlineClient

    Public Const WCFADDRESS As String = "net.pipe://localhost/LanteTix_OnlineClient/LanteTix_OnlineClient"

    ''' <summary>
    ''' All size and reader quotas are raised to Integer.MaxValue so large messages are not rejected
    ''' by default limits. Send, receive and open timeouts drop to 15 seconds so a missing or hung
    ''' pipe peer fails quickly instead of waiting for the longer WCF defaults.
    ''' </summary>
    Public Shared Function GetDefaultBinding() As NetNamedPipeBinding
        Dim binding = New NetNamedPipeBinding
        binding.MaxReceivedMessageSize = Integer.MaxValue
        binding.ReaderQuotas.MaxDepth = Integer.MaxValue
        binding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        binding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        binding.ReaderQuotas.MaxBytesPerRead = Integer.MaxValue
        binding.ReaderQuotas.MaxNameTableCharCount = Integer.MaxValue
        binding.SendTimeout = TimeSpan.FromSeconds(15)
        binding.ReceiveTimeout = TimeSpan.FromSeconds(15)
        binding.OpenTimeout = TimeSpan.FromSeconds(15)

        Return binding
    End Function

    Public Shared Function GetDefaultProxy() As OnlineClientProxy
        Dim address As New Uri(WCFADDRESS)
        Dim endpointAddress As New EndpointAddress(address, New AddressHeader() {})
        Return New OnlineClientProxy(GetDefaultBinding, endpointAddress)
    End Function

    Public Sub New(Binding As Channels.Binding, EndPoint As EndpointAddress)
        MyBase.New(Binding, EndPoint)
    End Sub

    Public Function GetConnectedStatus() As String Implements IOnlineClient.GetConnectedStatus
        ' ClientBase opens the channel on first use, and remote faults or timeouts surface here as
        ' exceptions to the caller.
        Return MyBase.Channel.GetConnectedStatus()
    End Function

    Public Sub Shutdown() Implements IOnlineClient.Shutdown
        MyBase.Channel.Shutdown()
    End Sub

    Public Sub CloseAndDisposeChannel()
    End Sub

    Public Sub DoConnect(username As String, password As String) Implements IOnlineClient.DoConnect
        MyBase.Channel.DoConnect(username, password)
    End Sub

    Public Sub ShowWindow() Implements IOnlineClient.ShowWindow
        MyBase.Channel.ShowWindow()
    End Sub

    Public Sub ShowConnectionHelp() Implements IOnlineClient.ShowConnectionHelp
        MyBase.Channel.ShowConnectionHelp()
    End Sub
End Class
End Namespace
