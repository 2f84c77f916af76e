Imports System.ServiceModel
Imports System.ServiceModel.Description

Namespace LanteTixRemote.LanteTixRemoteWCF

    ''' <summary>
    ''' Provides several helper functionality to work with LanteTix_SDK operations.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Misc

        ''' <summary>
        ''' Enables debugging for the specified ServiceHost instance.
        ''' </summary>
        ''' <param name="Host"></param>
        ''' <remarks></remarks>
        Public Shared Sub EnableDebugging(Host As ServiceHost)
            Dim Behaviour As ServiceDebugBehavior = Host.Description.Behaviors.Find(Of ServiceDebugBehavior)()
            If Behaviour Is Nothing Then
                Host.Description.Behaviors.Add(New ServiceDebugBehavior() With {.IncludeExceptionDetailInFaults = True})
            Else
                Behaviour.IncludeExceptionDetailInFaults = True
            End If
        End Sub
    End Class
End Namespace
