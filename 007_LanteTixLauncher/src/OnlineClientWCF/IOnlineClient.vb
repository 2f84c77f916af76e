' Defines the WCF service contract whose five operations let a client query connection status,
' request shutdown, connect with credentials and show windows.
Imports System.ServiceModel

Namespace OnlineClientWCF
<ServiceContract()>
Public Interface IOnlineClient
    <OperationContract()>
    Function GetConnectedStatus() As String

    <OperationContract()>
    Sub Shutdown()

    <OperationContract()>
    Sub DoConnect(username As String, password As String)

    <OperationContract()>
    Sub ShowWindow()

    <OperationContract()>
    Sub ShowConnectionHelp()
End Interface
End Namespace
