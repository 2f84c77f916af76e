Imports System.ServiceModel
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions

Namespace LanteTixRemote.LanteTixRemoteWCF
''' <summary>
''' WCF contract for handing a job to a remote instance. Job must be serializable by WCF, and False
''' means the job was not added.
''' </summary>
<ServiceContract()>
Public Interface ILanteTixRemoteWCF

    ''' <summary>
    ''' Connects to the remote LanteTix instance and adds the provided job.
    ''' </summary>
    ''' <param name="Job">Job definition.</param>
    ''' <returns>True if the job was added successfully, false otherwise.</returns>
    <OperationContract()>
    Function AddJob(ByVal Job As Job) As Boolean

End Interface

End Namespace
