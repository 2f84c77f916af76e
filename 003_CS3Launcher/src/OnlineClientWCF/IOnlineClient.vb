' Defines the WCF service contract that the proxy in this namespace calls: a status string, a
' shutdown request, a connect call taking credentials, and two display requests.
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
