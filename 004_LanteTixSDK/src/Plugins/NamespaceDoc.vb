Namespace Plugins
    ''' <summary>
    ''' Provides LanteTix plug-in functionality
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NamespaceDoc
        ' This class only serves for documentation purposes.
        ' It contains the documentation of the namespace. 
    End Class
End Namespace
