Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Base class that represents settings used by a classifier to calculate the result.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class ClassifierSettingsBase

    End Class
End Namespace
