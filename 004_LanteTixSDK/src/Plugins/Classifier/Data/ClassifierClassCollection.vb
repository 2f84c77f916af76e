Namespace Plugins.Classifier.Data
    ''' <summary>
    ''' Represents the collection of <see cref="ClassifierClass"/> objects along with the <see cref="ClassifierClassSettingsBase"/> that were used to generate it.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassifierClassCollection
        Inherits ObjectModel.Collection(Of ClassifierClass)

        Private _UsedSettings As ClassifierClassSettingsBase

        ''' <summary>
        ''' Initializes a new instance of the <see cref="ClassifierClassCollection"/> class.
        ''' </summary>
        ''' <param name="usedSettings">The settings that were used to generate this collection of classes.</param>
        ''' <remarks></remarks>
        Public Sub New(ByVal usedSettings As ClassifierClassSettingsBase)

            ' usedSettings is stored by reference and may be Nothing. The collection itself stays
            ' editable, so this class does not tie its items to those settings.
            Me._UsedSettings = usedSettings

        End Sub

        ''' <summary>
        ''' Gets the <see cref="ClassifierClassSettingsBase"/> object that were used as settings to generate this collection of classes.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public ReadOnly Property UsedSettings() As ClassifierClassSettingsBase
            Get
                Return Me._UsedSettings
            End Get
        End Property

    End Class
End Namespace
