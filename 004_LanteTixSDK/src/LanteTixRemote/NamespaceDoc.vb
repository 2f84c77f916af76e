Namespace LanteTixRemote

    ''' <summary>
    ''' Declares no members, so it holds no state and does nothing.
    ''' </summary>
    Public Class NamespaceDoc
    End Class

End Namespace
