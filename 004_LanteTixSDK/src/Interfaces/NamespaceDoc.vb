Namespace Interfaces
    ''' <summary>
    ''' Contains interfaces for use in LanteTix SDK items
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NamespaceDoc
        ' This class only serves for documentation purposes.
        ' It contains the documentation of the namespace. 
    End Class
End Namespace
