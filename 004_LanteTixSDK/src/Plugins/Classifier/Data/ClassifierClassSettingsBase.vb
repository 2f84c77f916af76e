Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Base class that represents settings used by plugins to determine the set of possible classes.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class ClassifierClassSettingsBase

    End Class
End Namespace
