Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath

Namespace Plugins

    ''' <summary>
    ''' Abstract class for creating plugins of type CircuitElement
    ''' </summary>
    <Obsolete("This class is kept for backwards compatibility. Please use LanteTixPlugin_CircuitElement2 for new developments.")>
    Public MustInherit Class LanteTixPlugin_CircuitElement
        Inherits LanteTixPlugin

        ''' <summary>
        ''' Abbreviation of the circuit element
        ''' </summary>
        ''' <remarks>
        ''' This is used as default name.
        ''' It is suggested to pick a clear and readable abbreviation such as "CPE" shall show that this is a constant phase element.
        ''' </remarks>
        Public MustOverride ReadOnly Property Abbreviation As String

        ''' <summary>
        ''' Formula that describes the impedance
        ''' </summary>
        ''' <remarks>
        ''' Use the variable Tau where appropriate to apply a neutral usage in EO and DRT analyses. 
        ''' The language format is comparable with AutoLab FRA
        ''' </remarks>
        Public MustOverride ReadOnly Property Formula As String

        ''' <summary>
        ''' Names of standard parameters (without units)
        ''' </summary>
        Public MustOverride ReadOnly Property StandardParameterNames As String()
        ''' <summary>
        ''' Values of standard parameters
        ''' </summary>
        Public MustOverride ReadOnly Property StandardParameterValues As Double()
        ''' <summary>
        ''' Lower limits of the standard parameters
        ''' </summary>
        Public MustOverride ReadOnly Property StandardParameterLowerLimits As Double()
        ''' <summary>
        ''' Upper limits of the standard parameters
        ''' </summary>
        Public MustOverride ReadOnly Property StandardParameterUpperLimits As Double()

        ''' <summary>
        ''' Returns the impedance of the element at one frequency from the given parameter values.
        ''' GetAdditionalInformation joins the standard parameter arrays one by one, so they should
        ''' share one length and one order.
        ''' </summary>
        Public MustOverride Function CalculateImpedance(Frequency As Double, Parameters As Double()) As Complex

        ''' <summary>
        ''' Nothing in this class assigns this field, so the base property returns Nothing unless a
        ''' subclass overrides it.
        ''' </summary>
        Private _StandardParameterFixedStates As Boolean()
        ''' <summary>
        ''' Fixed stati of the standard parameters
        ''' To preserve BackwardsCompatibility this returns all false if not overridden.
        ''' </summary>
        Public Overridable ReadOnly Property StandardParameterFixedStates As Boolean()
            Get
                ' Callers must accept Nothing here, as GetAdditionalInformation does.
                Return _StandardParameterFixedStates
            End Get
        End Property

        ''' <summary>
        ''' Numbers are converted with CStr, so the text follows the current culture, for example a
        ''' decimal comma on some systems.
        ''' </summary>
        Public Overrides Function GetAdditionalInformation() As Dictionary(Of String, String)
            Dim pValues = StandardParameterValues
            Dim pFixedStates = StandardParameterFixedStates
            ' If fixed states are missing, every parameter is treated as free. The array is sized
            ' from the values so both lists line up: 3 values give "No, No, No".
            If pFixedStates Is Nothing Then
                ReDim pFixedStates(pValues.Length - 1)
                For i As Integer = 0 To pFixedStates.Length - 1
                    pFixedStates(i) = False
                Next
            End If
            Return New Dictionary(Of String, String) From {
                {"Internal Name", Me.Name},
                {"Abbreviation", Me.Abbreviation},
                {"Formula", Me.Formula},
                {"Parameter names", Join(StandardParameterNames, ", ")},
                {"Parameter values", Join(pValues.Select(Function(d) CStr(d)).ToArray, ", ")},
                {"Parameter lower limits", Join(StandardParameterLowerLimits.Select(Function(d) CStr(d)).ToArray, ", ")},
                {"Parameter upper limits", Join(StandardParameterUpperLimits.Select(Function(d) CStr(d)).ToArray, ", ")},
                {"Parameter fixed states", Join(pFixedStates.Select(Function(d) If(d, "Yes", "No")).ToArray, ", ")}}
        End Function

        ''' <summary>
        ''' Returns a set of limits, that can be used to tighten limits when the element is used in an equivalent circuit.
        ''' </summary>
        ''' <param name="Spectrum">Spectrum, for which an equivalent circuit is defined.</param>
        ''' <returns>Two dimensional array. First dimension: 0 - lower limits; 1 - upper limits. Second dimension: UBound = Number of Parameters - 1</returns>
        ''' <remarks>The CircuitElement can use the fitted data of the spectrum to estimate limits.</remarks>
        Public Overridable Function GetTightLimits(Spectrum As ImpedanceSpectrum_Fitted) As Double()()
            ' This default does no tightening and ignores the spectrum. Index 0 holds the lower
            ' limits and index 1 the upper limits, as the properties return them.
            Return {StandardParameterLowerLimits, StandardParameterUpperLimits}
        End Function

    End Class

    ''' <summary>
    ''' Abstract class for creating plugins of type CircuitElement
    ''' </summary>
    Public MustInherit Class LanteTixPlugin_CircuitElement2
        Inherits LanteTixPlugin

        ''' <summary>
        ''' Abbreviation of the circuit element
        ''' </summary>
        ''' <remarks>
        ''' This is used as default name.
        ''' It is suggested to pick a clear and readable abbreviation such as "CPE" shall show that this is a constant phase element.
        ''' </remarks>
        Public MustOverride ReadOnly Property Abbreviation As String

        ''' <summary>
        ''' Formula that describes the impedance
        ''' </summary>
        ''' <remarks>
        ''' Use the variable Tau where appropriate to apply a neutral usage in EO and DRT analyses. 
        ''' The language format is comparable with AutoLab FRA
        ''' </remarks>
        Public MustOverride ReadOnly Property Formula As String

        ''' <summary>
        ''' Standard parameters for the element
        ''' </summary>
        Public MustOverride ReadOnly Property StandardParameters As IReadOnlyCollection(Of LanteTix_SDK.Common.Fitparameter)

        ''' <summary>
        ''' Unlike the obsolete class, this receives a start index together with the parameter
        ''' array.
        ''' </summary>
        Public MustOverride Function CalculateImpedance(frequency As Double, parameters As Double(), pStartIndex As Integer) As Complex

        ''' <summary>
        ''' Values and limits are shown with five significant digits, so 0.000123456 appears as
        ''' 0.00012346. The fixed-state key reads "Parameters fixed states", unlike the obsolete
        ''' class.
        ''' </summary>
        Public Overrides Function GetAdditionalInformation() As Dictionary(Of String, String)
            Dim stdParameters = Me.StandardParameters
            Return New Dictionary(Of String, String) From {
                {"Internal Name", Me.Name},
                {"Abbreviation", Me.Abbreviation},
                {"Formula", Me.Formula},
                {"Parameter names", Join(stdParameters.Select(Function(p) p.Name).ToArray, ", ")},
                {"Parameter values", Join(stdParameters.Select(Function(p) p.Value.ToString("G5")).ToArray, ", ")},
                {"Parameter lower limits", Join(stdParameters.Select(Function(p) p.Limits.LowerLimit.ToString("G5")).ToArray, ", ")},
                {"Parameter upper limits", Join(stdParameters.Select(Function(p) p.Limits.UpperLimit.ToString("G5")).ToArray, ", ")},
                {"Parameters fixed states", Join(stdParameters.Select(Function(p) If(p.Fixed, "Yes", "No")).ToArray, ", ")}}
        End Function

        ''' <summary>
        ''' Returns a set of limits, that can be used to tighten limits when the element is used in an equivalent circuit.
        ''' </summary>
        ''' <param name="Spectrum">Spectrum, for which an equivalent circuit is defined.</param>
        ''' <returns>One set of limits per standard parameter.</returns>
        ''' <remarks>The CircuitElement can use the fitted data of the spectrum to estimate limits.</remarks>
        Public Overridable Function GetTightLimits(Spectrum As ImpedanceSpectrum) As IReadOnlyCollection(Of Common.Limits)
            Dim stdParameters = Me.StandardParameters
            ' Each Limits is cloned, so a caller that tightens the returned set does not change
            ' the standard parameters. The result has one entry per standard parameter, in the
            ' same order.
            Return stdParameters.Select(Function(p) DirectCast(p.Limits.Clone, Common.Limits)).ToList
        End Function

    End Class

End Namespace
