' Provides a client for the IOnlineClient service over a local named pipe, letting another process
' read the connection status, request a shutdown, start a connect with a username and password, or
' show windows. GetDefaultProxy turns WCFADDRESS into an endpoint and pairs it with
' GetDefaultBinding. Each interface method then forwards its call unchanged to the inherited
' Channel.
Imports System.ServiceModel

Namespace IxnoTor.OnlineClientWCF
Public Class OnlineClientProxy
    Inherits ClientBase(Of IOnlineClient)
    Implements IOnlineClient

    Public Const WCFADDRESS As String = "net.pipe://localhost/LanteTix_OnlineClient/LanteTix_OnlineClient"

    Public Shared Function GetDefaultBinding() As NetNamedPipeBinding
        ' Every message size and reader quota is raised to Int32.MaxValue, so large replies are
        ' not rejected. Send, receive and open are each capped at 15 seconds, so a call to an
        ' absent or stalled service fails with a timeout instead of hanging.
        Return New NetNamedPipeBinding() With {
                 .MaxReceivedMessageSize = Int32.MaxValue,
                 .ReaderQuotas = New System.Xml.XmlDictionaryReaderQuotas() With {
                     .MaxDepth = Int32.MaxValue,
                     .MaxStringContentLength = Int32.MaxValue,
                     .MaxArrayLength = Int32.MaxValue,
                     .MaxBytesPerRead = Int32.MaxValue,
                     .MaxNameTableCharCount = Int32.MaxValue
                 },
                 .SendTimeout = TimeSpan.FromSeconds(15),
                 .ReceiveTimeout = TimeSpan.FromSeconds(15),
                 .OpenTimeout = TimeSpan.FromSeconds(15)
                }
    End Function

    Public Shared Function GetDefaultProxy() As OnlineClientProxy
        Dim myUri As New Uri(WCFADDRESS)
        Dim myEndpoint As New EndpointAddress(myUri)

        Return New OnlineClientProxy(GetDefaultBinding(), myEndpoint)
    End Function

    Public Sub New(Binding As Channels.Binding, EndPoint As EndpointAddress)
        MyBase.New(Binding, EndPoint)
    End Sub


    Public Function GetConnectedStatus() As String Implements IOnlineClient.GetConnectedStatus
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
