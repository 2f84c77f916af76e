' Implements the absorbing-boundary counterpart of the reflective transmission-line element. Its
' impedance is sqrt(R_ion*zR)*tanh(L*sqrt(R_ion/zR)) with zR = 1/(1/R_ct + Q*(i*w)^alpha).
' Parameters arrive in one flat array at offsets pIndex..pIndex+4 in the order R_ion, R_ct, Q,
' alpha, L, and every default, limit and fixed-state array below repeats that order. Impedance and
' InverseImpedance rebuild the same admittance-based Lambda and return reciprocal expressions.
' GetTightLimits turns a measured spectrum into narrower fitting bounds and takes the Q-related
' entries from clsConstantPhaseElement.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
    Public Class BisquertShort
        Inherits CircuitElement
        Public Const UniqueIDField As Long = 142362574

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property IsTLM As Boolean
            Get
                Return True
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Bs"
            End Get
        End Property

        ''' <summary>
        ''' Produces a new instance whose names, values and limits are filled from this one's
        ''' storage at offset 0, so the duplicate begins from the current fit state.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewElement As New BisquertShort
            Me.ParameterNames.CopyTo(NewElement.ParameterNames, 0)
            Me.ParameterValues.CopyTo(NewElement.ParameterValues, 0)
            Me.LowerLimits.CopyTo(NewElement.LowerLimits, 0)
            Me.UpperLimits.CopyTo(NewElement.UpperLimits, 0)
            Return NewElement
        End Function
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "The Bisquert Short Transmission Line Model, assuming neglectible electronic resistance, non-blocking conditions and absorbing boundary"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "(R_ion*ZR)^0.5 * Tanh(L*(R_ion/ZR)^0.5), with ZR=1/(1/R_ct+(i*w)^alpha*Q)"
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
            ' Offsets 0..4 must follow StandardParameterNames. Any change to that order must be
            ' mirrored here and in InverseImpedance.
            Dim R_ion As Double = Params(pIndex + 0)
            Dim R_ct As Double = Params(pIndex + 1)
            Dim Q As Double = Params(pIndex + 2)
            Dim Alpha As Double = Params(pIndex + 3)
            Dim L As Double = Params(pIndex + 4)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas

            ' Unlike the open variant, Lambda here is the square root of the admittance 1/R_ct +
            ' Q*(i*w)^alpha itself, that is 1/sqrt(zR). The factor sqrt(R_ion) is kept separately
            ' as a real number.
            Dim Lambda As Complex = Complex.Sqrt(1 / R_ct + jOmega ^ Alpha * Q)    'the common frequency-dependent value LAMBDA
            Dim zR_Real As Double = Math.Sqrt(R_ion)
            ' sqrt(R_ion)*Lambda equals sqrt(R_ion/zR) and sqrt(R_ion)/Lambda equals
            ' sqrt(R_ion*zR), so this matches ElementFormula. Low-frequency example with the
            ' defaults: Lambda ≈ sqrt(0.02) ≈ 0.1414, sqrt(R_ion) ≈ 7.071, the tanh argument ≈ 1,
            ' and the result ≈ 0.7616*50 ≈ 38.1 ohm.
            Return Complex.Tanh(L * zR_Real * Lambda) / Lambda * zR_Real  'return the result
        End Function
        Public Overrides Function InverseImpedance(Frequency As Double,
                                                   Params() As Double,
                                                   pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0)
            Dim R_ct As Double = Params(pIndex + 1)
            Dim Q As Double = Params(pIndex + 2)
            Dim Alpha As Double = Params(pIndex + 3)
            Dim L As Double = Params(pIndex + 4)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas

            Dim Lambda As Complex = Complex.Sqrt(1 / R_ct + jOmega ^ Alpha * Q)    'the common frequency-dependent value LAMBDA
            Dim zR_Real As Double = Math.Sqrt(R_ion)
            ' The reciprocal of tanh(x)/Lambda*sqrt(R_ion) is coth(x)*Lambda/sqrt(R_ion).
            ' Left-to-right evaluation of Coth/zR_Real*Lambda yields exactly that, about 1/38.1 ≈
            ' 0.0263 S in the same example.
            Return Complex.Coth(L * zR_Real * Lambda) / zR_Real * Lambda    'return the result
        End Function
        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property Name As String
            Get
                Return "Bisquert Short"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 5
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 25
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                ' These are the same bounds as the reflective variant: Q and L strictly positive,
                ' alpha between 0.15 and 1.0, and both resistances from zero upward.
                Return {0.0, 0.0, 0.000000000000001, 0.15, 0.000000000000001}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"R_ion", "R_ct", "Q", "alpha", "L"}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1000000000000000, 1000000000000000, 10000000000, 1.0, 10000000000}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {50.0, 50.0, 0.000001, 1.0, 1.0}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterFixedStates As Boolean()
            Get
                ' Only L starts fixed, at its default 1.0.
                Return {False, False, False, False, True}
            End Get
        End Property
        ''' <summary>
        ''' Row 0 holds lower bounds and row 1 upper bounds. The first two entries, for the two
        ''' resistances, share one window scaled four decades out from the measured real-part range.
        ''' The Q-derived entries follow, and the last slot gets 1.0 in both rows.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            'make fast estimates of tight limits
            Dim minZreal As Double = Spectrum.ZReal.Min
            Dim maxZreal As Double = Spectrum.ZReal.Max
            Dim allLow As Double
            Dim allHigh As Double
            ' A positive minimum is divided by 10000, so 20 becomes 0.002. A zero or negative
            ' minimum is multiplied, so -3 becomes -30000 and the bound still widens downward.
            If minZreal > 0.0 Then  'the regular case
                allLow = minZreal / 10000
            Else                    'the weird case
                allLow = minZreal * 10000   'keep in mind that it's negative
            End If
            ' The maximum follows the mirror rule: 500 becomes 5,000,000, while a non-positive
            ' maximum is divided and so moves toward zero.
            If maxZreal > 0.0 Then  'the regular case
                allHigh = maxZreal * 10000
            Else
                allHigh = maxZreal / 10000
            End If

            'now determine tight parameter limits - that's tricky 
            Dim TightQ()() As Double = clsConstantPhaseElement.GetTightlimitsQ(Spectrum)
            Dim TightLow As New List(Of Double)
            Dim TightHigh As New List(Of Double)
            TightLow.Add(allLow)
            TightLow.Add(allLow)
            TightLow.AddRange(TightQ(0))
            TightLow.Add(1.0)

            TightHigh.Add(allHigh)
            TightHigh.Add(allHigh)
            TightHigh.AddRange(TightQ(1))
            TightHigh.Add(1.0)

            Return {TightLow.ToArray, TightHigh.ToArray}
        End Function
    End Class
End Namespace
