Imports System.ServiceModel
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions

Namespace LanteTixRemote.LanteTixRemoteWCF

    ''' <summary>
    ''' Implements a default proxy to the LanteTixRemote_WCF service.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LanteTixRemoteWCFProxy
        Inherits ClientBase(Of ILanteTixRemoteWCF)
        Implements ILanteTixRemoteWCF

        ''' <summary>
        ''' Gets a default NetTcpBinding which can be used to communicate with the LanteTixRemote_WCF server instance.
        ''' </summary>
        ''' <returns>The binding object used to communicate with the server.</returns>
        Public Shared Function GetDefaultBinding() As NetTcpBinding
            Dim tcpBinding As NetTcpBinding

            'Defines the default binding which can be used to communicate with the LanteTixRemote_WCF server.
            tcpBinding = New NetTcpBinding()
            tcpBinding.MaxReceivedMessageSize = Integer.MaxValue
            tcpBinding.ReaderQuotas.MaxDepth = Integer.MaxValue
            tcpBinding.ReaderQuotas.MaxStringContentLength = Integer.MaxValue
            tcpBinding.ReaderQuotas.MaxArrayLength = Integer.MaxValue
            tcpBinding.ReaderQuotas.MaxBytesPerRead = Integer.MaxValue
            tcpBinding.ReaderQuotas.MaxNameTableCharCount = Integer.MaxValue
            tcpBinding.ReliableSession = New OptionalReliableSession(New Channels.ReliableSessionBindingElement(True))
            tcpBinding.SendTimeout = TimeSpan.FromSeconds(15)
            tcpBinding.ReceiveTimeout = TimeSpan.FromSeconds(15)
            tcpBinding.OpenTimeout = TimeSpan.FromSeconds(15)
            tcpBinding.Security = New NetTcpSecurity() With {.Mode = SecurityMode.Transport}
            Return tcpBinding
        End Function

        ''' <summary>
        ''' Gets a default LanteTixRemoteWCFProxy with the given address and identifier.
        ''' </summary>
        ''' <param name="Address">The server to connect to.</param>
        ''' <param name="Identifier">The identifier for the server instance.</param>
        ''' <returns></returns>
        Public Shared Function GetDefaultProxy(ByVal Address As String, ByVal Identifier As String) As LanteTixRemoteWCFProxy
            Dim Endpoint As EndpointAddress

            Endpoint = New EndpointAddress(New System.Uri(String.Format("net.tcp://{0}/LanteTixRemote_WCF/{1}", Address, Identifier)))
            Return New LanteTixRemoteWCFProxy(GetDefaultBinding(), Endpoint)
        End Function

        ''' <summary>
        ''' Initializes a new LanteTixRemoteWCFProxy
        ''' </summary>
        ''' <param name="Binding">The binding used to communicate with the server.</param>
        ''' <param name="EndPoint">The endpoint to connect to.</param>
        Public Sub New(ByVal Binding As Channels.Binding, ByVal EndPoint As EndpointAddress)
            MyBase.New(Binding, EndPoint)
        End Sub

        ''' <summary>
        ''' Adds a new job to the LanteTixRemote server instance.
        ''' </summary>
        ''' <param name="Job"></param>
        ''' <returns></returns>
        Public Function AddJob(ByVal Job As Job) As Boolean Implements ILanteTixRemoteWCF.AddJob
            Return Channel.AddJob(Job)
        End Function
    End Class
End Namespace
