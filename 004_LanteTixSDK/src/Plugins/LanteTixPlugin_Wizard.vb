Imports System.Drawing

Namespace Plugins

    ''' <summary>
    ''' Provides a base class for a plugin of a new wizard.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class LanteTixPlugin_Wizard
        Inherits LanteTixOnlyPlugin

        ''' <summary>
        ''' Returns whether the wizard is interactive. An interactive wizard must create an interactive user control derived from LanteTix_SDK.UserControls.Interactive_Wizard and must
        ''' implement the methods GetInteractiveUserControl.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public MustOverride ReadOnly Property IsInteractive As Boolean

        ''' <summary>
        ''' May be overriden to provide a bitmap of the size 100x100 pixels that describes the wizard and use case.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property DescriptionImage As Bitmap
            Get
                Return Nothing
            End Get
        End Property

        ''' <summary>
        ''' Provides the WizardOptions that should be retrieved from the user before the evaluation is performed.
        ''' </summary>
        ''' <param name="InputSpectrum"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetOptions(ByVal InputSpectrum As Common.ImpedanceSpectrum) As List(Of Wizard.WizardOptions.WizardOptionBase)

        ''' <summary>
        ''' Provides the new title of the wizard based on the input spectrum and options passed to it. Must be overriden and return Nothing if the default name should be used.
        ''' </summary>
        ''' <value>Title</value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property Title As String
            Get
                Return Name
            End Get
        End Property

        ''' <summary>
        ''' Provides the spectrum_fit based on the input spectrum, options and optionally provided controls of interactive wizards.
        ''' </summary>
        ''' <param name="InputSpectrum">The input spectrum</param>
        ''' <param name="OptionValues">The values entered in the user controls with the user controls</param>
        ''' <returns>True to perform the evaluation, False on error.</returns>
        ''' <remarks>This function is called by a new thread. Access to .NET UI components is not permitted.</remarks>
        Public MustOverride Function RetrieveFitSetup(ByVal InputSpectrum As Common.ImpedanceSpectrum, ByVal OptionValues As Dictionary(Of String, Wizard.WizardOptionResults.OptionResultBase)) As Wizard.WizardResult

        ''' <summary>
        ''' Is called after the fit setup was retrieved and the fit was performed to provide additional results.
        ''' </summary>
        ''' <param name="InputSpectrum">The spectrum passed to the wizard</param>
        ''' <param name="OptionValues">The option values after user input,</param>
        ''' <param name="FitResults">The user input with fit results.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride Function GetFurtherEvaluation(InputSpectrum As Common.ImpedanceSpectrum, ByVal OptionValues As Dictionary(Of String, Wizard.WizardOptionResults.OptionResultBase),
                                                          ByVal FitResults As Wizard.WizardFitResults) As Wizard.FurtherEvaluationResult

    End Class

End Namespace
