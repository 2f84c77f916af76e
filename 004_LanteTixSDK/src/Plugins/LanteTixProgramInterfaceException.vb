Namespace Plugins

    ''' <summary>
    ''' This exception is thrown if a plugin wants to call an invalid operation (i.e. passes invalid values to a method of the InterfaceProgram).
    ''' </summary>
    ''' <remarks></remarks>
    Public Class LanteTixProgramInterfaceException
        Inherits Exception

        ''' <summary>
        ''' Constructs a new LanteTixProgramInterfaceException with the specified message.
        ''' </summary>
        ''' <param name="message">The message that is shown</param>
        Public Sub New(ByVal message As String)
            MyBase.New(message)
        End Sub

        ''' <summary>
        ''' Constructs a new LanteTixProgramInterfaceException with the specified message and inner exception.
        ''' </summary>
        ''' <param name="message">The message that is shown</param>
        ''' <param name="innerException">The inner exception which caused this.</param>
        Public Sub New(ByVal message As String, ByVal innerException As Exception)
            MyBase.New(message, innerException)
        End Sub
    End Class
End Namespace
