' Implements the IOnlineClient contract as a WCF client over a named pipe on the local machine.
' GetDefaultProxy combines the fixed pipe address with the binding from GetDefaultBinding, and
' each contract method forwards its call unchanged to the channel that ClientBase creates.
Imports System.ServiceModel

Namespace OnlineClientWCF
Public Class OnlineClientProxy
    Inherits ClientBase(Of IOnlineClient)
    Implements IOnlineClient
    Public Shared Function GetDefaultBinding() As NetNamedPipeBinding
        Dim ret As New NetNamedPipeBinding()

        ' Raising the message size and every reader quota to Integer.MaxValue lifts the binding's
        ' default limits, so large payloads are not rejected.
        ret.MaxReceivedMessageSize = Integer.MaxValue
        ret.ReaderQuotas.MaxDepth = Integer.MaxValue
        ret.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
        ret.ReaderQuotas.MaxArrayLength = Integer.MaxValue
        ret.ReaderQuotas.MaxBytesPerRead = Integer.MaxValue
        ret.ReaderQuotas.MaxNameTableCharCount = Integer.MaxValue

        ' Send, receive and open each fail after 15 seconds, which is shorter than the binding
        ' defaults.
        ret.SendTimeout = TimeSpan.FromSeconds(15)
        ret.ReceiveTimeout = TimeSpan.FromSeconds(15)
        ret.OpenTimeout = TimeSpan.FromSeconds(15)

        Return ret
    End Function
    Public Shared Function GetDefaultProxy() As OnlineClientProxy
        Dim wcfaddr As New Uri(WCFADDRESS)
        Dim endpoint As New EndpointAddress(wcfaddr)

        Return New OnlineClientProxy(GetDefaultBinding(), endpoint)
    End Function

    Public Sub New(ByVal Binding As Channels.Binding, ByVal EndPoint As System.ServiceModel.EndpointAddress)
        MyBase.New(Binding, EndPoint)
    End Sub

    Public Const WCFADDRESS As String = "net.pipe://localhost/LanteTix_OnlineClient/LanteTix_OnlineClient"

    Public Function GetConnectedStatus() As String Implements IOnlineClient.GetConnectedStatus
        ' The channel opens on first use, so the first forwarded call can throw a communication or
        ' timeout exception.
        Return Me.Channel.GetConnectedStatus()
    End Function

    Public Sub Shutdown() Implements IOnlineClient.Shutdown
        Me.Channel.Shutdown()
    End Sub

    Public Sub CloseAndDisposeChannel()
    End Sub

    Public Sub DoConnect(username As String, password As String) Implements IOnlineClient.DoConnect
        Me.Channel.DoConnect(username, password)
    End Sub

    Public Sub ShowWindow() Implements IOnlineClient.ShowWindow
        Me.Channel.ShowWindow()
    End Sub

    Public Sub ShowConnectionHelp() Implements IOnlineClient.ShowConnectionHelp
        Me.Channel.ShowConnectionHelp()
    End Sub
End Class
End Namespace
