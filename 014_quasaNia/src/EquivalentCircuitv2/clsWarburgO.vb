' Defines three Warburg circuit elements: an infinite one with a single coefficient, and open- and
' short-circuit finite ones with parameters Zw, tau and alpha. Each class reads its parameters
' from a shared Params array starting at pIndex, in the order of its StandardParameterNames.
' Impedance returns Z at a frequency in Hz, and InverseImpedance returns 1/Z. GetTightLimits
' derives narrower bounds from a measured spectrum's real parts and frequencies and returns them
' as a two-row jagged array, lower bounds first and upper bounds second. Clone copies the names,
' values and limit arrays element by element into a new instance.
Option Strict On
Option Explicit On

Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.ComplexNumbers.Complex

Namespace EquivalentCircuitv2
    ''' <summary>
    ''' Infinite Warburg element with Z = Aw/sqrt(w)·(1 - i), where w = 2π·f. The real part and the
    ''' negative imaginary part are always equal, so the phase is -45° at every frequency.
    ''' </summary>
    Public Class clsWarburg
        Inherits CircuitElement

        ''' <summary>
        ''' Returned by UniqueID. Each of the three classes here has its own distinct value.
        ''' </summary>
        Public Const UniqueIDField As Long = 20318728
        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Warburg Infinite Element with Z(w)=Aw/w^0.5-i*Aw/w^0.5."
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "W"
            End Get
        End Property
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property
        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Aw/w^0.5-i*Aw/w^0.5"
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            ' A is the coefficient divided by sqrt(ω). For example, with the default Aw = 1000 and
            ' f = 1/(2π) Hz, ω = 1, so A = 1000 and Z = 1000 - 1000i. At f = 0, Math.Sqrt gives 0
            ' and the Double division yields Infinity.
            Dim A As Double = Params(pIndex + 0) / Math.Sqrt(2 * Math.PI * Frequency)
            Return New Complex(A, -A)
        End Function

        Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            ' Closed form of 1/(A·(1 - i)) = (1 + i)/(2A), which gives sqrt(ω)/(2·Aw)·(1 + i)
            ' without a complex division. With Aw = 1000 and ω = 1, the result is 0.0005 +
            ' 0.0005i, and multiplying it by 1000 - 1000i gives exactly 1.
            Dim A As Double = Math.Sqrt(2 * Math.PI * Frequency) / (2 * Params(pIndex + 0))
            Return New Complex(A, A)
        End Function

        ''' <summary>
        ''' CopyTo writes into the arrays the new instance already holds, instead of handing over
        ''' this instance's array references.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim RC As New clsWarburg

            Me.ParameterNames.CopyTo(RC.ParameterNames, 0)
            Me.ParameterValues.CopyTo(RC.ParameterValues, 0)
            Me.LowerLimits.CopyTo(RC.LowerLimits, 0)
            Me.UpperLimits.CopyTo(RC.UpperLimits, 0)

            Return RC
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Warburg Infinite"
            End Get
        End Property
        ''' <summary>
        ''' Must match the length of each StandardParameter array below, which holds one entry here.
        ''' </summary>
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 1
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                Return New Double() {0.0#}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return New String() {"Warburg Coeff."}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return New Double() {1.0E+15}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                Return New Double() {1000}
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 5
            End Get
        End Property

        ''' <summary>
        ''' Widens the observed range of real parts by a factor of 10000 on each side. The result is
        ''' one bound array for the single coefficient.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()

            Dim MinReal As Double = Spectrum.ZReal.Min
            Dim MaxReal As Double = Spectrum.ZReal.Max

            Dim MinValue As Double
            ' Dividing a positive minimum moves it toward zero, and multiplying a non-positive one
            ' moves it further negative. Either way MinValue is at most MinReal. Example: MinReal
            ' = 20 gives 0.002, and MinReal = -3 gives -30000.
            If MinReal > 0 Then
                MinValue = MinReal / 10000.0#
            Else
                MinValue = MinReal * 10000.0#
            End If

            Dim MaxValue As Double
            ' The mirror case keeps MaxValue at least MaxReal. Example: MaxReal = 500 gives
            ' 5,000,000, and MaxReal = -5 gives -0.0005, which is greater than -5.
            If MaxReal > 0 Then
                MaxValue = MaxReal * 10000.0#
            Else
                MaxValue = MaxReal / 10000.0#
            End If

            Dim MinLims() As Double = {MinValue}
            Dim MaxLims() As Double = {MaxValue}

            Return {MinLims, MaxLims}

        End Function

    End Class

    ''' <summary>
    ''' Finite Warburg element, open circuit: Z = Zw·coth(x)/x with x = (i·ω·tau)^alpha. The
    ''' parameter order is Zw, tau, alpha.
    ''' </summary>
    Public Class clsWarburgOpen
        Inherits CircuitElement

        Public Const UniqueIDField As Long = 399760265
        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Warburg Element (open circuit) with Z(w)=Zw/((i*w*tau)^alpha)*Coth((i*tau*w)^alpha)."
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Wo"
            End Get
        End Property
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property
        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Zw/((i*w*tau)^alpha)*Coth((i*tau*w)^alpha)"
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim Zw As Double = Params(pIndex + 0)
            Dim tau As Double = Params(pIndex + 1)
            Dim alpha As Double = Params(pIndex + 2)
            ' x is computed once from the pure imaginary i·ω·tau raised to the third parameter. It
            ' is reused as both the divisor and the argument of Coth.
            Dim tauw As Complex = New Complex(0, w * tau) ^ Params(pIndex + 2)
            ' VB evaluates left to right, so this is (Zw/x)·coth(x).
            Return Zw / tauw * Coth(tauw)
        End Function

        Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim Zw As Double = Params(pIndex + 0)
            Dim tau As Double = Params(pIndex + 1)
            Dim alpha As Double = Params(pIndex + 2)
            Dim tauw As Complex = New Complex(0, w * tau) ^ Params(pIndex + 2)
            ' Rebuilds Z exactly as Impedance does, then takes its complex reciprocal. There is no
            ' closed-form admittance as in clsWarburg.
            Dim Z As Complex = Zw / tauw * Coth(tauw)
            Return 1 / Z
        End Function

        Public Overrides Function Clone() As Object
            Dim RC As New clsWarburgOpen

            Me.ParameterNames.CopyTo(RC.ParameterNames, 0)
            Me.ParameterValues.CopyTo(RC.ParameterValues, 0)
            Me.LowerLimits.CopyTo(RC.LowerLimits, 0)
            Me.UpperLimits.CopyTo(RC.UpperLimits, 0)

            Return RC
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Warburg open circuit"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                Return New Double() {1.0E-15, 1.0E-15, 0.15}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return New String() {"Wo. Zw", "Wo. tau", "Wo. alpha"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return New Double() {1.0E+15, 1.0E+15, 1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                Return New Double() {100, 0.000001, 0.5}
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 6
            End Get
        End Property

        ''' <summary>
        ''' Bounds for Zw, tau and alpha in parameter order. Zw runs from 0 to 10000 times the
        ''' largest real part. Alpha is held to 0.35–0.65, inside the standard 0.15–1.0. Tau bounds
        ''' come from angular frequency times the values Statistics.Median returns for 0.25 and 0.75
        ''' on the real parts.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()

            Const Zw_min As Double = 0.0#
            Const Alpha_min As Double = 0.35
            Const Alpha_max As Double = 0.65

            ' Dim X(2) allocates indices 0 to 2, which is three slots, one per parameter.
            Dim MinL(2) As Double
            Dim MaxL(2) As Double

            Dim MaxReal As Double = Spectrum.ZReal.Max
            Dim MinFreq As Double = Spectrum.Frequencies.Min
            Dim MaxFreq As Double = Spectrum.Frequencies.Max

            Dim Zw_max As Double = MaxReal * 10000
            Dim RealQ1 As Double = telnoVan.Statistics.Median(Spectrum.ZReal, 0.25)
            Dim RealQ3 As Double = telnoVan.Statistics.Median(Spectrum.ZReal, 0.75)

            ' Example: MinFreq = 0.1 Hz with RealQ1 = 50 gives Tau_min ≈ 31.4, so the lower tau
            ' bound is about 0.00314. MaxFreq = 1e5 Hz with RealQ3 = 200 gives Tau_max ≈ 1.257e8,
            ' so the upper bound is about 1.257e10.
            Dim Tau_min As Double = MinFreq * 2 * Math.PI * RealQ1
            Dim Tau_max As Double = MaxFreq * 2 * Math.PI * RealQ3

            MinL(0) = Zw_min
            MinL(1) = Tau_min / 10000
            MinL(2) = Alpha_min

            MaxL(0) = Zw_max
            MaxL(1) = Tau_max * 100
            MaxL(2) = Alpha_max

            Return {MinL, MaxL}

        End Function
    End Class

    ''' <summary>
    ''' Finite Warburg element, short circuit: Z = Zw·tanh(x)/x with x = (i·ω·tau)^alpha. Because
    ''' tanh(x)/x tends to 1 as x tends to 0, Z approaches Zw at low frequency. The parameter order
    ''' is Zw, tau, alpha.
    ''' </summary>
    Public Class clsWarburgShort
        Inherits CircuitElement

        Public Const UniqueIDField As Long = 943648515
        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A Warburg Element (short circuit) with Z(w)=Zw/((i*w*tau)^alpha)*Tanh((i*w*tau)^alpha)."
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Ws"
            End Get
        End Property
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property
        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Zw/((i*w*tau)^alpha)*Tanh((i*w*tau)^alpha)"
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim Zw As Double = Params(pIndex + 0)
            Dim tau As Double = Params(pIndex + 1)
            Dim alpha As Double = Params(pIndex + 2)
            Dim tauw As Complex = New Complex(0, w * tau) ^ Params(pIndex + 2)
            ' Evaluated as (Zw/x)·tanh(x), with x shared between the divisor and Tanh.
            Return Zw / tauw * Tanh(tauw)
        End Function

        Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, ByVal pIndex As Integer) As telnoVan.ComplexNumbers.Complex
            Dim w As Double = 2 * Math.PI * Frequency
            Dim Zw As Double = Params(pIndex + 0)
            Dim tau As Double = Params(pIndex + 1)
            Dim alpha As Double = Params(pIndex + 2)
            Dim tauw As Complex = New Complex(0, w * tau) ^ Params(pIndex + 2)
            ' Same expression as Impedance, reciprocated as a complex number.
            Dim Z As Complex = Zw / tauw * Tanh(tauw)
            Return 1 / Z
        End Function

        Public Overrides Function Clone() As Object
            Dim RC As New clsWarburgShort

            Me.ParameterNames.CopyTo(RC.ParameterNames, 0)
            Me.ParameterValues.CopyTo(RC.ParameterValues, 0)
            Me.LowerLimits.CopyTo(RC.LowerLimits, 0)
            Me.UpperLimits.CopyTo(RC.UpperLimits, 0)

            Return RC
        End Function

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Warburg short circuit"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                Return New Double() {1.0E-15, 1.0E-15, 0.15}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return New String() {"Ws. Zw", "Ws. tau", "Ws. alpha"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return New Double() {1.0E+15, 1.0E+15, 1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                ' The default tau is 0.5 here, whereas clsWarburgOpen starts tau at 0.000001.
                Return New Double() {100, 0.5, 0.5}
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 7
            End Get
        End Property

        ''' <summary>
        ''' Same derivation as clsWarburgOpen.GetTightLimits, except for the divisor used on the
        ''' lower tau bound.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()

            Const Zw_min As Double = 0.0#
            Const Alpha_min As Double = 0.35
            Const Alpha_max As Double = 0.65

            Dim MinL(2) As Double
            Dim MaxL(2) As Double

            Dim MaxReal As Double = Spectrum.ZReal.Max
            Dim MinFreq As Double = Spectrum.Frequencies.Min
            Dim MaxFreq As Double = Spectrum.Frequencies.Max

            Dim Zw_max As Double = MaxReal * 10000
            Dim RealQ1 As Double = telnoVan.Statistics.Median(Spectrum.ZReal, 0.25)
            Dim RealQ3 As Double = telnoVan.Statistics.Median(Spectrum.ZReal, 0.75)

            Dim Tau_min As Double = MinFreq * 2 * Math.PI * RealQ1
            Dim Tau_max As Double = MaxFreq * 2 * Math.PI * RealQ3

            MinL(0) = Zw_min
            ' Uses 100000 instead of the 10000 used by the open element, so the lower tau bound is
            ' ten times smaller for the same spectrum. With Tau_min ≈ 31.4, it becomes about
            ' 0.000314.
            MinL(1) = Tau_min / 100000
            MinL(2) = Alpha_min

            MaxL(0) = Zw_max
            ' The upper tau bound is 100 times Tau_max, the same factor as in the open element.
            MaxL(1) = Tau_max * 100
            MaxL(2) = Alpha_max

            Return {MinL, MaxL}

        End Function

    End Class
End Namespace
