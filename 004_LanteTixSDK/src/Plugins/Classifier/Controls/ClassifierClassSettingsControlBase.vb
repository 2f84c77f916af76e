Imports System.Windows.Forms
Imports LanteTix_SDK.Plugins.Classifier.Data

Namespace Plugins.Classifier.Controls
    ''' <summary>
    ''' Base class for visual components (controls) that are supposed to display classifier class settings.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassifierClassSettingsControlBase
        Inherits UserControl

        ''' <summary>
        ''' Initializes the control based on the specified settings in memory.
        ''' </summary>
        ''' <param name="settings">A <see cref="ClassifierClassSettingsBase"/> object representing the classifier class settings.</param>
        ''' <remarks>Implementations of this class should take a <see cref="ClassifierClassSettingsBase"/> object in memory and set the component's state based on its values.</remarks>
        Public Overridable Sub InitializeFrom(ByVal settings As ClassifierClassSettingsBase)

            'Do nothing

        End Sub

        ''' <summary>
        ''' Applies the component's state to the specified settings in memory.
        ''' </summary>
        ''' <param name="settings">A <see cref="ClassifierClassSettingsBase"/> object representing the classifier class settings.</param>
        ''' <remarks>Implementations of this class should take a <see cref="ClassifierClassSettingsBase"/> object in memory and fill it with values based on the component's state.
        '''          The component may then take back settings in memory modified by other code.</remarks>
        Public Overridable Sub ApplyTo(ByVal settings As ClassifierClassSettingsBase)

            'Do nothing

        End Sub

    End Class
End Namespace
