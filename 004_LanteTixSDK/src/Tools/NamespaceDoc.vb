' Declares a public class in Tools that has no members.
Namespace Tools

    Public Class NamespaceDoc

    End Class

End Namespace
