Namespace IxnoTor
''' <summary>
''' Implements custom exception class for the locally hosted WCF service
''' </summary>
''' <seealso cref="System.Exception" />
Public Class OnlineClientException
    Inherits Exception

    ''' <summary>
    ''' Initializes a new instance of the <see cref="OnlineClientException"/> class.
    ''' </summary>
    ''' <param name="message">The message that describes the error.</param>
    Public Sub New(message As String)
        ' AbortConnection keeps its default False, as with the message and inner-exception
        ' constructor.
        MyBase.New(message)
    End Sub
    ''' <summary>
    ''' Initializes a new instance of the <see cref="OnlineClientException"/> class.
    ''' </summary>
    ''' <param name="message">The message that describes the error.</param>
    ''' <param name="exception">The exception that is the cause of the current exception. </param>
    Public Sub New(message As String, exception As Exception)
        MyBase.New(message, exception)
        Me.AbortConnection = False
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="OnlineClientException"/> class.
    ''' </summary>
    ''' <param name="message">The message that describes the error.</param>
    ''' <param name="exception">The exception that is the cause of the current exception. </param>
    ''' <param name="abort">Indicates, wheter the WCF connection should be aborted.</param>
    Public Sub New(message As String, exception As Exception, abort As Boolean)
        ' AbortConnection tells the handler to abort the WCF channel rather than close it, since
        ' Close on a faulted channel throws.
        MyBase.New(message, exception)
        Me.AbortConnection = abort
    End Sub

    ''' <summary>
    ''' Initializes a new instance of the <see cref="OnlineClientException"/> class.
    ''' </summary>
    ''' <param name="message">The message that describes the error.</param>
    ''' <param name="abort">Indicates, wheter the WCF connection should be aborted.</param>
    Public Sub New(message As String, abort As Boolean)
        ' Same as above without an inner exception, for failures detected before any call throws.
        MyBase.New(message)
        Me.AbortConnection = abort
    End Sub

    ''' <summary>
    ''' Gets or sets a value indicating whether the WCF connection should be aborted.
    ''' </summary>
    ''' <value>
    ''' <c>true</c> if the WCF connection should be aborted; otherwise, <c>false</c>.
    ''' </value>
    Public Property AbortConnection As Boolean

End Class

End Namespace
