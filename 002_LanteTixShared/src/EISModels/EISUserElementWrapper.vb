Imports quasaNia.telnoVan.ComplexNumbers
Imports LanteTix.MathNG.EISModels
Imports LanteTix.MathNG.EISModels.TightLimits
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace EISModels
    ''' <summary>
    ''' Wraps a LanteTixPlugin_CircuitElement2 to use it as an IUserElementImplementation(Of T) in the EIS-Models EIS model system.
    ''' </summary>
    ''' <remarks>
    ''' The IUserElementImplementation(Of T) implementation uses a parameter index when being called to determine the parameters
    ''' of the element. In our plugin system, this parameter index is not exposed. These functions will automatically
    ''' increment the parameter index based information provided by the source plugin.
    ''' </remarks>
    Public Class EISUserElementWrapper
        Implements IUserElementImplementation(Of Double)

        ''' <summary>
        ''' The default number of parameters that the plugin has.
        ''' </summary>
        ''' <remarks>
        ''' Used to change the parameter index to skip to the next element as the IUserElementImplementation(Of Double) expects
        ''' the parameter index after executing the call to be the value for the next element. Not exposing the current parameter index
        ''' means that the index needs to be incremented automatically. Since the default number of parameters is stored here,
        ''' the parameter index can be incremented external to the plugin implementation.
        ''' </remarks>
        Private ReadOnly pCount As Integer

        ''' <summary>
        ''' The source plugin information.
        ''' </summary>
        Private ReadOnly source As LanteTixPlugin_CircuitElement2

        ''' <summary>
        ''' Initializes a new instance of the <see cref="EISUserElementWrapper"/> class.
        ''' </summary>
        ''' <param name="source">The source plugin.</param>
        Public Sub New(source As LanteTixPlugin_CircuitElement2)
            Me.source = source
            ' The count is read only once, here. Every Impedance call advances the parameter index
            ' by this fixed number.
            pCount = source.StandardParameters.Count
        End Sub

        ''' <summary>
        ''' Gets the circuit element abbreviation (e.g. R, C, Warburg).
        ''' </summary>
        ''' <returns>The abbreviation of the element.</returns>
        Public Function GetAbbreviation() As String Implements IUserElementImplementation(Of Double).GetAbbreviation
            Return source.Abbreviation
        End Function

        ''' <summary>
        ''' Calculates the impedance of the circuit element, given parameters, at the given frequency.
        ''' </summary>
        ''' <param name="frequency">The frequency at which to calculate the impedance.</param>
        ''' <param name="parameters">The parameters governing the impedance.</param>
        ''' <param name="pIndex">The parameter index to start at. Advanced past the parameters of the element at exit.</param>
        ''' <returns>The impedance.</returns>
        Public Function Impedance(frequency As Double, parameters() As Double, ByRef pIndex As Integer) As Complex Implements IUserElementImplementation(Of Double).Impedance
            ' The plugin receives the start index, and the caller sees the index moved past this
            ' element. For example, pIndex 4 with 3 parameters makes the plugin read from 4 and
            ' the caller continue at 7.
            Dim parameterStart As Integer = pIndex
            pIndex += pCount

            ' Converts the plugin SDK complex type to the complex type expected by the model
            ' engine.
            Dim result As LanteTix_SDK.libMath.Complex = source.CalculateImpedance(frequency, parameters, parameterStart)
            Return New Complex(result.Real, result.Imaginary)
        End Function

        ''' <summary>
        ''' Calculates the inverse impedance of the circuit element, given parameters, at the given frequency.
        ''' </summary>
        ''' <param name="frequency">The frequency at which to calculate the impedance.</param>
        ''' <param name="parameters">The parameters governing the impedance.</param>
        ''' <param name="pIndex">The parameter index to start at. Advanced past the parameters of the element at exit.</param>
        ''' <returns>The inverse impedance.</returns>
        Public Function InverseImpedance(frequency As Double, parameters() As Double, ByRef pIndex As Integer) As Complex Implements IUserElementImplementation(Of Double).InverseImpedance
            ' Going through Impedance advances pIndex in exactly the same way as a direct
            ' impedance call.
            Dim z As Complex = Me.Impedance(frequency, parameters, pIndex)
            Return 1 / z
        End Function

        ''' <summary>
        ''' Returns the element parameters along with their names, default values, and limits.
        ''' </summary>
        ''' <returns>A <see cref="ElementParameterCollection(Of T)"/> containing the parameters of the element.</returns>
        Public Function GetElementParameters() As ElementParameterCollection(Of Double) Implements IUserElementImplementation(Of Double).GetElementParameters
            ' There is one entry per standard parameter, in plugin order. This is the same count
            ' that pCount advances the index by.
            Dim ps As New List(Of ElementParameter(Of Double))
            For Each ep In source.StandardParameters
                Dim pl As New ParameterLimits(Of Double)(ep.Limits.LowerLimit, ep.Limits.UpperLimit)
                Dim elp As New ElementParameter(Of Double)(ep.Name, ep.Value, pl, ep.Fixed)
                ps.Add(elp)
            Next
            Return New ElementParameterCollection(Of Double)(ps)
        End Function

        ''' <summary>
        ''' Retrieves the tight limits for the fit parameters of the equivalent circuit element.
        ''' </summary>
        ''' <param name="spectrum">The spectrum to hold the data to take the EIS data from.</param>
        ''' <returns>
        ''' A ReadOnlyCollection of limits that identify the tightest limit for
        ''' each parameter of the model.
        ''' </returns>
        Public Function GetTightLimits(spectrum As TightLimits.ModelImpedanceSpectrum(Of Double)) As IReadOnlyCollection(Of ParameterLimits(Of Double)) Implements IUserElementImplementation(Of Double).GetTightLimits
            ' The plugin API takes its own ImpedanceSpectrum type, so the model spectrum is copied
            ' into one field by field.
            Dim dum As New ImpedanceSpectrum()

            For Each datapoint In spectrum.ImpedanceData
                dum.Data.Add(datapoint.Frequency, datapoint.Impedance.Real, datapoint.Impedance.Imaginary, datapoint.Active)
            Next

            For Each meta In spectrum.Metadata
                dum.Metadata.Add(meta.Name, meta.Value)
            Next
            dum.SourceFilename = spectrum.SourceFilename
            dum.Datasource = spectrum.Datasource

            dum.Analysis.Model = spectrum.Model
            For Each par In spectrum.Parameters
                dum.Analysis.Parameters.Add(New Fitparameter(par.Name, par.IsFixed, par.DefaultValue, 0, par.Limits.Minimum, par.Limits.Maximum))
            Next
            dum.Analysis.IsFitUpToDate = spectrum.FitUpToDate
            dum.Analysis.LastTransferFunction = spectrum.LastTransferFunction
            dum.Analysis.LastWeightingMode = spectrum.LastWeightingMode
            dum.IsEpsOnlySpectrum = spectrum.IsEpsOnlySpectrum

            ' The plugin's limits are converted back to model limits in the order in which the
            ' plugin returns them.
            Dim l = source.GetTightLimits(dum)
            Dim limits As New List(Of LanteTix.MathNG.EISModels.ParameterLimits(Of Double))

            For Each limit In l
                Dim a = New ParameterLimits(Of Double)(limit.LowerLimit, limit.UpperLimit)
                limits.Add(a)
            Next
            Return limits
        End Function
    End Class
End Namespace
