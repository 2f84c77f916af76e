Imports System.ServiceModel

Namespace IxnoTor.OnlineClientWCF
''' <summary>
''' Contract used by OnlineClientProxy. A signature change here needs the same change on the service
''' side, or calls fail.
''' </summary>
<ServiceContract()>
Public Interface IOnlineClient

    <OperationContract()>
    Function GetConnectedStatus() As String

    <OperationContract()>
    Sub Shutdown()

    <OperationContract()>
    Sub DoConnect(ByVal username As String, ByVal password As String)

    ''' <summary>
    ''' Show the window.
    ''' </summary>
    <OperationContract()>
    Sub ShowWindow()

    ''' <summary>
    ''' Opens the connection help stating that no active connections can be established.
    ''' </summary>
    <OperationContract()>
    Sub ShowConnectionHelp()

End Interface
End Namespace
