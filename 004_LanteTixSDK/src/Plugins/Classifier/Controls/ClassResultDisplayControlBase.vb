Imports System.Windows.Forms
Imports LanteTix_SDK.Plugins.Classifier.Data
Imports LanteTix_SDK.Common

Namespace Plugins.Classifier.Controls
    ''' <summary>
    ''' Base class for visual components (controls) that are supposed to display classifier results.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class ClassResultDisplayControlBase
        Inherits UserControl

        ''' <summary>
        ''' Displays a supplied classification result.
        ''' </summary>
        ''' <param name="spectrum">A <see cref="ImpedanceSpectrum"/> object representing the spectrum for which the results are being displayed.</param>
        ''' <param name="settings">A <see cref="ClassifierSettingsBase"/> object representing settings for the classification process.</param>
        ''' <param name="result">A <see cref="ClassResult"/> object representing the result to be displayed.</param>
        ''' <remarks>Implementations of this class usually contain some visual components (controls) that display results.</remarks>
        Public Overridable Sub Display(ByVal spectrum As ImpedanceSpectrum, ByVal settings As ClassifierSettingsBase, ByVal result As ClassResult)

        End Sub

        ''' <summary>
        ''' Clears the content of the control.
        ''' </summary>
        ''' <remarks></remarks>
        Public Overridable Sub ClearDisplay()

        End Sub

    End Class
End Namespace
