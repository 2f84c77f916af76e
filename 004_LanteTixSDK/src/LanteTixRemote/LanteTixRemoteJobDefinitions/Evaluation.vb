Imports System.ComponentModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions

    ''' <summary>
    ''' Defines how a data collection should be evaluated.
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Evaluation

        ''' <summary>
        ''' Represents the different possible evaluation modes for a given data collection.
        ''' </summary>
        ''' <remarks></remarks>
        Public Enum enumEvaluationType

            ''' <summary>
            ''' No evaluation is performed
            ''' </summary>
            <Description("No evaluation is performed")>
            Disabled

            ''' <summary>
            ''' Performs the evaluation using a specific circuit. Set <see cref="InitialParameters"/>.
            ''' </summary>
            ''' <remarks></remarks>
            <Description("Performs the evaluation using a specific circuit. Set the InitialParameters.")>
            FixedCircuit

            ''' <summary>
            ''' Performs the evaluation using a wizard. Set the value of <see cref="WizardName"/>
            ''' </summary>
            ''' <remarks></remarks>
            <Description("Performs the evaluation using a wizard. Set the WizardName to the internal name of a Wizard.")>
            Wizard

            ''' <summary>
            ''' Performs the evaluation using a quick autofit. Set the fit circuit. Initial parameters are not required.
            ''' </summary>
            ''' <remarks></remarks>
            <Description("Performs the evaluation using a quick autofit. Set the fit circuit. Initial parameters are not required.")>
            AutofitQuick

            ''' <summary>
            ''' Performs the evaluation using a thorough autofit. Set the fit circuit. Initial parameters are not required.
            ''' </summary>
            ''' <remarks></remarks>
            <Description("Performs the evaluation using a thorough autofit. Set the fit circuit. Initial parameters are not required.")>
            AutofitThorough

        End Enum

        ''' <summary>
        ''' The type of evaluation to perform.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("The type of evaluation to perform."), Category("General Settings")>
        Public Property Type() As enumEvaluationType

        ''' <summary>
        ''' The transfer function to use for the evaluation. Set to the internal name of a transfer function.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("The transfer function to use for the evaluation. Set to the internal name of a transfer function."), Category("General Settings")>
        Public Property TransferFunction() As String

        ''' <summary>
        ''' Used when Type=FixedCircuit or Autofit. The string representation of the circuit to use for the fit.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("Used when Type=FixedCircuit or Autofit. The string representation of the circuit to use for the fit."), Category("Fixed Circuit")>
        Public Property Circuit() As String

        ''' <summary>
        ''' Used when Type=Wizard. The internal name of the (non-interactive!) wizard to use for the fit.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("Used when Type=Wizard. The internal name of the (non-interactive!) wizard to use for the fit."), Category("Wizard")>
        Public Property WizardName() As String

        ''' <summary>
        ''' Wizards may apply new secondary variables to a spectrum. If false, no new values are applied.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("Wizards may apply new secondary variables to a spectrum. If false, no new values are applied."), Category("Wizard")>
        Public Property ApplyWizardSecondaryParameters() As Boolean

        ''' <summary>
        ''' Used for Type=FixedCircuit. Defines the initial parameters for the fit.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        <Description("Used for Type=FixedCircuit. Defines the initial parameters for the fit."), Category("Fixed Circuit")>
        Public Property InitialParameters As List(Of Double)

        ''' <summary>
        ''' Initializes a new instance of the <see cref="Evaluation"/> class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            Type = enumEvaluationType.Disabled
            Circuit = ""
            WizardName = ""
            TransferFunction = ""
            ApplyWizardSecondaryParameters = True
            InitialParameters = New List(Of Double)
        End Sub
    End Class

End Namespace
