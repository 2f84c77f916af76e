Namespace Plugins.Classifier.Controls
    ''' <summary>
    ''' Contains custom controls to be used in classifier plugins
    ''' </summary>
    ''' <remarks></remarks>
    Public Class NamespaceDoc
        ' This class only serves for documentation purposes.
        ' It contains the documentation of the namespace. 
    End Class
End Namespace
