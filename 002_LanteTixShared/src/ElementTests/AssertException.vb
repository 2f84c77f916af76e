Namespace ElementTests
    ''' <summary>
    ''' Exception that is thrown when an assertion fails
    ''' </summary>
    Public Class AssertException
        Inherits Exception

        ''' <summary>
        ''' The exception carries no extra data, so the message alone describes the failure.
        ''' </summary>
        Public Sub New()
            MyBase.New()
        End Sub

        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub
    End Class
End Namespace
