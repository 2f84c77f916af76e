Namespace Plugins.Classifier
    ''' <summary>
    ''' Provides classifier functionality for plug-ins
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NamespaceDoc
        ' This class only serves for documentation purposes.
        ' It contains the documentation of the namespace. 
    End Class
End Namespace
