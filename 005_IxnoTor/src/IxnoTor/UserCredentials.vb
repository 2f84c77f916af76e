' Holds a username, a password and an IPToOpen string together.
Namespace IxnoTor
Public Class UserCredentials
    Public Property Username As String

    Public Property Password As String

    Public Property IPToOpen As String

End Class
End Namespace
