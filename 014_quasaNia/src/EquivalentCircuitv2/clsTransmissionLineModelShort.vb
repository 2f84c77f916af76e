Option Strict On
Option Explicit On
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.ComplexNumbers.Complex

Namespace EquivalentCircuitv2
    ''' <summary>
    ''' Transmission-Line-Model - Short-Terminus
    ''' </summary>
    Public Class clsTransmissionLineModelShort
        Inherits CircuitElement
        ''' <summary>
        ''' Public Const so the identifier can be read without an instance; UniqueID only returns
        ''' this value.
        ''' </summary>
        Public Const UniqueIDField As Long = -723310500
        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property
        ''' <summary>
        ''' Defines if the model element represents this special element.
        ''' </summary>
        Public Overrides ReadOnly Property IsTLM As Boolean
            Get
                Return True
            End Get
        End Property
        ''' <summary>
        ''' Defines if the model element is provided by this software or is a user-defined element.
        ''' </summary>
        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property
        ''' <summary>
        ''' Defines the short element description.
        ''' </summary>
        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Transmission-Line-Model - Short Terminus. A system of " &
                       "stacked R-CPE-Elements that models porous electrodes, " &
                       "R terminated. See help for further information."
            End Get
        End Property
        ''' <summary>
        ''' Defines the model Element's short Name.
        ''' </summary>
        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Tlms"
            End Get
        End Property
        ''' <summary>
        ''' Defines the Variable which is calculated with the model.
        ''' </summary>
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property
        ''' <summary>
        ''' Defines the Model Element's impedance.
        ''' </summary>
        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "E.g. n=2: R+1/(1/C+1/(R+1/(1/C+1/R))" & vbNewLine &
                       "with R=Resistance; C=1/(Q*(i*w)^alpha); Recursive Formula"
            End Get
        End Property
        Public Overrides ReadOnly Property OnScreenName As String
            Get
                Return "TLM"
            End Get
        End Property

        ''' <summary>
        ''' Formula for transmission line model with short terminus
        ''' </summary>
        ''' <param name="R">Resistance</param>
        ''' <param name="C">Capacitance</param>
        ''' <param name="n">Number of iterations</param>
        Private Function TLM2(ByVal R As Complex, ByVal C As Complex, ByVal n As Integer) As Complex

            Dim Z As Complex

            Z = R + 1 / (1 / C + 1 / R)

            For i = 1 To n - 1
                ' Z must be fed back in. Using R in place of Z would not grow the ladder.
                Z = R + 1 / (1 / C + 1 / Z)
            Next

            TLM2 = Z

        End Function

        ''' <summary>
        ''' Formula to calculate the impedance of a CPE
        ''' </summary>
        ''' <param name="Capacitance">Capacitance</param>
        ''' <param name="frequency">Frequency</param>
        ''' <param name="alpha">alpha</param>
        Private Shared Function CPE(ByVal Capacitance As Double, ByVal frequency As Double, ByVal alpha As Double) As Complex

            ' At alpha = 1 the element is an ideal capacitor, so the purely imaginary -1/(wQ) is
            ' returned directly instead of a complex power. Example: Q = 1e-6 and f = 1000 give w
            ' = 6283.19 and -159.15i.
            If alpha = 1.0 Then
                ' Frequency and Capacitance must be non-zero here; either one at zero makes the
                ' denominator zero.
                Return New Complex(0, -1.0 / (2.0 * Math.PI * frequency * Capacitance))
            Else
                ' Returns 1/(Q*(i*w)^alpha). At alpha = 1 this should agree with the branch above.
                Return 1 / (Capacitance * (New Complex(0, 2 * Math.PI * frequency)) ^ alpha)
            End If

        End Function

        ''' <summary>
        ''' Calculates the Transmission-Line-Model - Short-Terminus
        ''' </summary>
        ''' <param name="Frequency">The frequency at which to calculate the impedance</param>
        ''' <param name="Params">An array containing the parameters</param>
        ''' <param name="pIndex">The Index in the Parameter array, where the elements Parameters start</param>
        ''' <returns>Complex, the impedance</returns>
        Public Overrides Function Impedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As Complex
            ' Parameter layout from pIndex: +0 R, +1 Q, +2 alpha, +3 section count. The order must
            ' match StandardParameterNames.
            Dim R As New Complex(Params(pIndex + 0), 0)
            Dim Ccpe As Complex = CPE(Params(pIndex + 1), Frequency, Params(pIndex + 2))
            ' The count is stored as Double and rounded by CInt, which rounds halves to even (2.5
            ' gives 2), so a fitted count is not truncated.
            Return TLM2(R, Ccpe, CInt(Params(pIndex + 3)))
        End Function

        Public Overrides Function Clone() As Object
            Dim RC As New clsTransmissionLineModelShort

            ' Copies values into the arrays of the new instance; those arrays must be at least as
            ' long as this instance's.
            Me.ParameterNames.CopyTo(RC.ParameterNames, 0)
            Me.ParameterValues.CopyTo(RC.ParameterValues, 0)
            Me.LowerLimits.CopyTo(RC.LowerLimits, 0)
            Me.UpperLimits.CopyTo(RC.UpperLimits, 0)

            Return RC
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Transmission Line Model (Short)"
            End Get
        End Property

        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 4
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                ' The count has a lower limit of 1, so the ladder always has at least one section.
                Return New Double() {0.0#, 1.0E-15, 0.15, 1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return New String() {"Tlms Resistance", "Tlms CPE Q", "Tlms CPE alpha", "Tlms Count"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return New Double() {1.0E+15, 1.0E+15, 1.0, 100}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                Return New Double() {50.0#, 1.0E-06, 1.0, 25}
            End Get
        End Property
        ''' <summary>
        ''' Only the section count starts fixed; the order matches StandardParameterNames.
        ''' </summary>
        Public Overrides ReadOnly Property StandardParameterFixedStates() As Boolean()
            Get
                Return New Boolean() {False, False, False, True}
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 27
            End Get
        End Property

        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()

            ' R may range from 1/1000 to 10000 times the smallest real part of the spectrum.
            ' Example: minimum 20 gives 0.02 to 200000. A minimum of zero makes both limits zero.
            Dim Rmin As Double = Spectrum.ZReal.Min / 1000
            Dim Rmax As Double = Spectrum.ZReal.Min * 10000
            Dim alpha_min As Double = 0.5
            Dim alpha_max As Double = 1.0

            ' Q limits come from the CPE helper. Element (0)(0) is its lower Q and (1)(0) its
            ' upper Q.
            Dim Qlims As Double()() = clsConstantPhaseElement.GetTightlimitsQ(Spectrum)

            ' The count limits 5 and 200 are fixed and do not depend on the spectrum.
            Dim MinLims() As Double = {Rmin, Qlims(0)(0), alpha_min, 5}
            Dim MaxLims() As Double = {Rmax, Qlims(1)(0), alpha_max, 200}

            Return {MinLims, MaxLims}

        End Function
    End Class
End Namespace
