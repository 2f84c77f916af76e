Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Contains the backing data structures for objects that are supposed to provide classification functionality
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NamespaceDoc
        ' This class only serves for documentation purposes.
        ' It contains the documentation of the namespace. 
    End Class
End Namespace
