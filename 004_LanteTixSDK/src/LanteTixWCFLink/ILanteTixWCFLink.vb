Imports LanteTix_SDK.Common
Imports System.ServiceModel
Imports LanteTix_SDK.LanteTixWCFLink.DRT
Imports LanteTix_SDK.LanteTixWCFLink.KramersKronig

Namespace LanteTixWCFLink
<ServiceContract()>
Public Interface ILanteTixWCFLink
    ''' <summary>
    ''' Adds spectra to current dataframe, without activating them.
    ''' </summary>
    ''' <param name="Spectra">Spectra to add</param>
    ''' <remarks>must contain: RawData; Settings.Resolution etc. ActivePart = false for each spectrum</remarks>
    ''' <returns>bool success</returns>
    <OperationContract()>
    Function AddSpectra(ByVal Spectra As System.Collections.Generic.List(Of ImpedanceSpectrum)) As Boolean
    ''' <summary>
    ''' Adds spectra to current project/LanteTixAppParameters.Project (for WizardFit WCF Link remote preview) and activates the first spectrum
    ''' </summary>
    ''' <param name="Spectra">Spectrum to activate</param>
    ''' <returns>bool success</returns>
    <OperationContract()>
    Function AddAndActivateSpectra(ByVal Spectra As List(Of ImpedanceSpectrum)) As Boolean
    ''' <summary>
    ''' Fit the defined circuit to the defined spectrum
    ''' </summary>
    ''' <param name="Spectrum">Spectra to fit</param>
    ''' <param name="TransferFunction">Transfer Function to use, has to be a valid entry of GetTransferFunctions()</param>
    ''' <param name="WeightMode">Weight Mode to use, has to be a valid entry of GetWeightModes()</param>
    ''' <param name="FixedIndizes">LabviewIndizes(0 based) of all fixed (still variable) parameters, set to nothing to perform a full fit</param>
    ''' <returns>Fit Result</returns>
    <OperationContract()>
    Function GetFit(ByVal Spectrum As ImpedanceSpectrum, ByVal TransferFunction As String, ByVal WeightMode As String, ByVal FixedIndizes As List(Of Integer)) As LanteTixFitResult
    ''' <summary>
    ''' Performs an AutoFit on the provided data
    ''' </summary>
    ''' <param name="Spectrum">Spectrum to fit</param>
    ''' <param name="TransferFunction">Transfer Function to use, has to be a valid entry of GetTransferFunctions()</param>
    ''' <param name="WeightMode">Weight Mode to use, has to be a valid entry of GetWeightModes()></param>
    ''' <param name="PopulationCount">Population to use</param>
    ''' <param name="MaxGenerations">Maximal generations to use</param>
    <OperationContract()>
    Function GetAutoFit(ByVal Spectrum As ImpedanceSpectrum, ByVal TransferFunction As String, ByVal WeightMode As String, ByVal PopulationCount As Integer, ByVal MaxGenerations As Integer) As LanteTixFitResult
    ''' <summary>
    ''' Get names of all parameters of model
    ''' </summary>
    ''' <param name="Model">Model to use, see SimulationModel.Name</param>
    ''' <returns>Parameter Names</returns>
    <OperationContract()>
    Function GetParameterNames(ByVal Model As String) As String()
    ''' <summary>
    ''' Get all default parameters of model
    ''' </summary>
    ''' <param name="Model">Model to use, see SimulationModel.Name</param>
    ''' <returns>List of Fit Parameters of model</returns>
    <OperationContract()>
    Function GetDefaultParameters(ByVal Model As String) As List(Of Fitparameter)
    ''' <summary>
    ''' Get a list of all Transfer Functions supported by LanteTix, call once as the list is static
    ''' </summary>
    <OperationContract()>
    Function GetTransferFunctions() As String()
    ''' <summary>
    ''' Get list of all weight mode supported by LanteTix, call once as the list is static
    ''' </summary>
    <OperationContract()>
    Function GetWeightModes() As String()
    ''' <summary>
    ''' Returns a new array of metadata names and descriptions in the current DB, call once as the list should be static 
    ''' </summary>
    <OperationContract()>
    Function GetMetadataFields() As String()
    ''' <summary>
    ''' Returns the data used for plots of the current circuit, transfer function and paremeters
    ''' </summary>
    ''' <param name="Circuit">LanteTix Circuitstring of the target Model, must contain no duplicates</param>
    ''' <param name="ParameterValues">LanteTix parameter values of the target model, use the GetDefaultParameters MatTuple of the target model</param>
    ''' <param name="TransferFunction">Transfer Function to use, has to be a valid entry of GetTransferFunctions()</param>
    ''' <param name="MinimumFrequency">Minimal frequency of plot area</param>
    ''' <param name="MaximumFrequency">Maximal frequency of plot area</param>
    ''' <param name="NPoints">Number of Points to generate</param>
    ''' <returns>Plot data array</returns>
    <OperationContract()>
    Function GetPlotDataNewFreqs(ByVal Circuit As String, ByVal ParameterValues() As Double, ByVal TransferFunction As String, ByVal MinimumFrequency As Double, ByVal MaximumFrequency As Double, ByVal NPoints As Integer) As Double()()
    ''' <summary>
    ''' Returns the data used for plots of the current circuit, transfer function, parameters and frequencies
    ''' </summary>
    ''' <param name="Circuit">LanteTix Circuitstring of the target Model, must contain no duplicates</param>
    ''' <param name="ParameterValues">LanteTix parameter values of the target model, use the GetDefaultParameters MatTuple of the target model</param>
    ''' <param name="TransferFunction">Transfer Function to use, has to be a valid entry of GetTransferFunctions()</param>
    ''' <param name="Frequencies">Predefined freequncies to use for simulation</param>
    ''' <returns>Plot data array</returns>
    <OperationContract()>
    Function GetPlotDataFixedFreqs(ByVal Circuit As String, ByVal ParameterValues() As Double, ByVal TransferFunction As String, ByVal Frequencies() As Double) As Double()()
    ''' <summary>
    ''' Calculates the DRT for the input data based on the provided settings.
    ''' </summary>
    ''' <param name="Spectrum">Spectrum to process</param>
    ''' <param name="Settings">Settings for DRT calculation</param>
    ''' <returns>DRT result object</returns>
    <OperationContract()>
    Function GetDRT(ByVal Spectrum As ImpedanceSpectrum, ByVal Settings As DRTSettings) As DRTResult
    ''' <summary>
    ''' Calculates the complex impedance approximation for the provided set of target frequencies based on the provided DRT result.
    ''' </summary>
    ''' <param name="TargetFrequencies">Set of frequencies for which the impedance shall be approximated.</param>
    ''' <param name="DRTTaus">DRT time constants</param>
    ''' <param name="DRTGammas">DRT gamma values</param>
    ''' <param name="SeriesResistance">Series resistance of the DRT approximation.</param>
    ''' <param name="SeriesInductivity">Series inductance of the DRT approximation.</param>
    ''' <returns>Calculated complex impedance approximation</returns>
    <OperationContract()>
    Function GetDRTReproduction(ByVal TargetFrequencies As IList(Of Double), DRTTaus As IList(Of Double), DRTGammas As IList(Of Double), ByVal SeriesResistance As Double, ByVal SeriesInductivity As Double?) As Double()()

    ''' <summary>
    ''' Performs Kramers-Kronig Transformation/Test on the provided spectrum.
    ''' </summary>
    ''' <param name="input">Spectrum to process</param>
    ''' <param name="settings">Transformation settings to use</param>
    <OperationContract()>
    Function GetKramersKronigTransformation(input As ImpedanceSpectrum, settings As KramersKronigSettings) As KramersKronigResult

    ''' <summary>
    ''' Returns the current transfer function.
    ''' </summary>
    ''' <returns>Transfer function</returns>
    <OperationContract()>
    Function GetCurrentTransferFunction() As String
    ''' <summary>
    ''' Returns the current weighting method.
    ''' </summary>
    ''' <returns>Weighting method</returns>
    <OperationContract()>
    Function GetCurrentWeightingMode() As String
    ''' <summary>
    ''' Gets the active spectrum.
    ''' </summary>
    ''' <returns>Active spectrum</returns>
    <OperationContract()>
    Function GetActiveSpectrum() As ImpedanceSpectrum
    ''' <summary>
    ''' Returns all spectra, which are contained in the currently selected measurement group.
    ''' </summary>
    ''' <returns>Spectra list</returns>
    <OperationContract()>
    Function GetCurrentGroupSpectra() As List(Of ImpedanceSpectrum)
    ''' <summary>
    ''' Returns all spectra, which are contained in the current project.
    ''' </summary>
    ''' <returns>Spectra list</returns>
    <OperationContract()>
    Function GetCurrentProjectSpectra() As List(Of ImpedanceSpectrum)

    ''' <summary>
    ''' Reads EIS data from the provided file.
    ''' </summary>
    ''' <param name="filename">File to read</param>
    ''' <returns>Read spectra from file</returns>
    <OperationContract()>
    Function ReadEISDataFile(filename As String) As List(Of ImpedanceSpectrum)

    ''' <summary>
    ''' Reads EIS data from the provided array.
    ''' </summary>
    ''' <param name="data">Data to read</param>
    ''' <returns>Spectra from data array</returns>
    <OperationContract()>
    Function ReadEISData(data As IList(Of Byte)) As List(Of ImpedanceSpectrum)

    ''' <summary>
    ''' Reads EIS data from the provided array, trying to detect the format.
    ''' </summary>
    ''' <param name="data">Data to read</param>
    ''' <param name="formatName">Name of the file format to attempt.</param>
    ''' <returns>Spectra from data array</returns>
    <OperationContract()>
    Function ReadEISDataUnknown(data As IList(Of Byte), formatName As String) As List(Of ImpedanceSpectrum)

    ''' <summary>
    ''' Gets a model image.
    ''' </summary>
    ''' <param name="model">Model to get the image for.</param>
    ''' <param name="scale">Scale factor to apply to the image</param>
    ''' <param name="inclBackground">Include a white background/remove transparency</param>
    ''' <param name="inclElementNames">Include labels for elements</param>
    ''' <returns>Byte array of the bitmap of the model image.</returns>
    <OperationContract()>
    Function GetModelImageData(model As String, scale As Double, inclBackground As Boolean, inclElementNames As Boolean) As IReadOnlyCollection(Of Byte)

End Interface
End Namespace
