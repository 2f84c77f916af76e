Imports LanteTix_SDK.Plugins.Classifier.Controls
Imports LanteTix_SDK.Plugins.Classifier.Data

Namespace Plugins.Classifier
''' <summary>
''' Creates the necessary objects for the classifier algorithm.
''' </summary>
Public Interface IClassifierObjectFactory

    ''' <summary>
    ''' Create Settings for one class.
    ''' </summary>
    ''' <param name="mode">Defines whether the object is created in a fresh session, or loaded from existing file.</param>
    Function CreateClassSettings(ByVal mode As ExecutionMode) As ClassifierClassSettingsBase

    ''' <summary>
    ''' Creates a new instance of the settings containing global parameters as well as the settings for each class.
    ''' </summary>
    Function CreateSettings(ByVal mode As ExecutionMode) As ClassifierSettingsBase

    ''' <summary>
    ''' Creates the user control that displays the classifier class settings.
    ''' </summary>
    Function CreateDisplayControl() As ClassResultDisplayControlBase

    ''' <summary>
    ''' Creates the user control that can be used to input settings for a specific plugin.
    ''' The UI control should implement <see cref="IClassIndexProperty"/>. <see cref="IClassIndexProperty.ClassIndex"/> needs to be
    ''' set when the control is created. The classifier will set <see cref="IClassIndexProperty.ClassIndex"/> automatically according to the classes.
    ''' </summary>
    ''' <returns>User Control needs to derive from ClassifierClassSettingsControlBase</returns>
    Function CreateClassSettingsControl() As ClassifierClassSettingsControlBase

    ''' <summary>
    ''' Create the user control that can be used to input the settings that configure the classifier.
    ''' </summary>
    Function CreateSettingsControl() As ClassifierSettingsControlBase

End Interface
End Namespace
