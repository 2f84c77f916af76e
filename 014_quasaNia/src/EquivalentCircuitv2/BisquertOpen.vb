' Implements a five-parameter transmission-line circuit element whose impedance is
' sqrt(R_ion*zR)*coth(L*sqrt(R_ion/zR)), where zR is the resistance R_ct in parallel with the
' constant-phase term Q*(i*w)^alpha. Callers pass all parameters in one flat array starting at
' pIndex, in the order R_ion, R_ct, Q, alpha, L. That order is repeated by StandardParameterNames
' and by the default value, limit and fixed-state arrays, so all of them must change together.
' Impedance and InverseImpedance compute the same intermediate values and return reciprocal
' expressions. GetTightLimits derives narrower bounds from a measured spectrum and borrows the
' Q-related bounds from clsConstantPhaseElement.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
    Public Class BisquertOpen
        Inherits CircuitElement
        Public Const UniqueIDField As Long = 960325958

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
                Return "Bo"
            End Get
        End Property

        ''' <summary>
        ''' Builds a new instance and fills its name, value and limit storage from this one at
        ''' offset 0, so the duplicate starts from the current fit state.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewElement As New BisquertOpen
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
                Return "The Bisquert Open Transmission Line Model, assuming neglectible electronic resistance, non-blocking conditions and reflective boundary"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "(R_ion*ZR)^0.5 * Coth(L*(R_ion/ZR)^0.5), with ZR=1/(1/R_ct+(i*w)^alpha*Q)"
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
            ' Each parameter is read at a fixed offset from pIndex, so several elements can share
            ' one packed array. Offsets 0..4 must follow the order of StandardParameterNames.
            Dim R_ion As Double = Params(pIndex + 0)
            Dim R_ct As Double = Params(pIndex + 1)
            Dim Q As Double = Params(pIndex + 2)
            Dim Alpha As Double = Params(pIndex + 3)
            Dim L As Double = Params(pIndex + 4)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas

            ' zR inverts the admittance 1/R_ct plus Q*(i*w)^alpha. While the constant-phase term
            ' is small against 1/R_ct, zR stays near R_ct. With the defaults, 1/R_ct = 0.02, and
            ' Q*w only reaches 0.02 at w = 20000 rad/s, about 3.2 kHz.
            Dim zR As Complex = 1 / (1 / R_ct + jOmega ^ Alpha * Q)     'the local impedance
            Dim Lambda As Complex = Complex.Sqrt(R_ion / zR)            'the common frequency-dependent value LAMBDA
            ' Worked example with the defaults at low frequency: zR ≈ 50 and Lambda ≈ 1, so the
            ' result is about sqrt(2500)*coth(1) ≈ 50*1.313 ≈ 65.7 ohm, purely real.
            Return Complex.Sqrt(zR * R_ion) * Complex.Coth(L * Lambda)  'return the result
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

            Dim zR As Complex = 1 / (1 / R_ct + jOmega ^ Alpha * Q)     'the local impedance
            Dim Lambda As Complex = Complex.Sqrt(R_ion / zR)            'the common frequency-dependent value LAMBDA
            ' Because 1/coth = tanh, the admittance is tanh(L*Lambda)/sqrt(zR*R_ion). VB evaluates
            ' 1/a*b as (1/a)*b, which gives exactly that without forming coth first; in the
            ' example above it is about 1/65.7 ≈ 0.0152 S.
            Return 1 / Complex.Sqrt(zR * R_ion) * Complex.Tanh(L * Lambda)    'return the result
        End Function
        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property
        Public Overrides ReadOnly Property Name As String
            Get
                Return "Bisquert Open"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 5
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 24
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                ' Q and L are held strictly positive, alpha is kept at or above 0.15, and both
                ' resistances may go down to zero.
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
                ' L starts fixed at its default 1.0, so a default fit varies only R_ion, R_ct, Q
                ' and alpha.
                Return {False, False, False, False, True}
            End Get
        End Property
        ''' <summary>
        ''' Returns a two-row jagged array, row 0 holding lower bounds and row 1 upper bounds, in
        ''' parameter order. Both resistances share one window four decades either side of the
        ''' measured real-part range. The middle entries come from GetTightlimitsQ, and the final
        ''' slot is pinned to 1.0 in both rows.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            'make fast estimates of tight limits
            Dim minZreal As Double = Spectrum.ZReal.Min
            Dim maxZreal As Double = Spectrum.ZReal.Max
            Dim allLow As Double
            Dim allHigh As Double
            ' Example: a minimum real part of 20 ohm gives a lower bound of 0.002. A minimum of -3
            ' ohm gives -30000, which still moves the bound downward, and 0 gives 0.
            If minZreal > 0.0 Then  'the regular case
                allLow = minZreal / 10000
            Else                    'the weird case
                allLow = minZreal * 10000   'keep in mind that it's negative
            End If
            ' Example: a maximum of 500 ohm gives 5,000,000. A non-positive maximum is divided
            ' instead, so the bound moves toward zero, which is upward.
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
