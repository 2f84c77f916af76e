' Provides two four-parameter transmission-line elements for blocking porous electrodes. Both use
' the constant-phase admittance z1 = Q*(i*w)^alpha and read R_ion, Q, alpha, L from a flat array
' starting at pIndex. Tlmqo multiplies sqrt(R_ion/z1) by coth(L*sqrt(R_ion*z1)), so at low
' frequency it behaves like the capacitor 1/(L*z1). Tlmqs uses tanh instead and levels off at the
' resistance L*R_ion. At high frequency both approach sqrt(R_ion/z1). Each class pairs Impedance
' with an InverseImpedance that recomputes the same pieces, and GetTightLimits builds bounds from
' the real-part range plus the Q bounds of clsConstantPhaseElement.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2.TransmissionLineModels
    ''' <summary>
    ''' Blocking element with a reflecting pore end, expressed in coth form.
    ''' </summary>
    Public Class Tlmqo
        Inherits CircuitElement
        Public Const UniqueIDField As Long = 548534690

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

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 20
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A simplified TLM for porous electrodes with neglectible electronic resistance and blocking conditions"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Z(w) = Sqrt(R_ion/(Q*(i*w)^a)) * coth(L*Sqrt(R_ion*Q*(i*w)^a))"
            End Get
        End Property

        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Tlmqo"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "TLM blocking, simplified"
            End Get
        End Property

        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 4
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                ' The names carry a "TLM-Q" prefix, and their order fixes the offsets read in
                ' Impedance and InverseImpedance.
                Return {"TLM-Q R_ion", "TLM-Q Q", "TLM-Q alpha", "TLM-Q L"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {50.0, 0.000001, 1.0, 1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                ' Every lower bound is strictly positive, so R_ion and L cannot reach zero as they
                ' can in the Bisquert elements; alpha stays within 0.15..1.0.
                Return {0.000000000000001, 0.000000000000001, 0.15, 0.000000000000001}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1000000000000000, 1000000000000000, 1.0, 1000000000000000}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterFixedStates As Boolean()
            Get
                ' L starts fixed at 1.0, leaving R_ion, Q and alpha free by default.
                Return {False, False, False, True}
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0)
            Dim Q As Double = Params(pIndex + 1)
            Dim Alpha As Double = Params(pIndex + 2)
            Dim L As Double = Params(pIndex + 3)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas
            Dim z As Complex

            ' z1 is the constant-phase admittance. Example: Q = 1e-6, alpha = 1 and w = 1e6 rad/s
            ' give z1 = i.
            Dim z1 As Complex = Q * (omega * Complex.ImaginaryOne) ^ Alpha
            ' Worked example at w = 1e6 with R_ion = 50 and L = 1: sqrt(50*i) ≈ 5+5i, whose coth
            ' is ≈ 1, and sqrt(50/i) ≈ 5-5i with principal roots, so Z ≈ 5-5i ohm. At low
            ' frequency coth(x) ≈ 1/x, and Z tends to 1/(L*z1), the blocking capacitor.
            z = Complex.Sqrt(R_ion / z1) * Complex.Coth(L * Complex.Sqrt(R_ion * z1))
            Return z
        End Function

        Public Overrides Function InverseImpedance(Frequency As Double,
                                                   Params() As Double,
                                                   pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0)
            Dim Q As Double = Params(pIndex + 1)
            Dim Alpha As Double = Params(pIndex + 2)
            Dim L As Double = Params(pIndex + 3)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas

            Dim z1 As Complex = Q * (omega * Complex.ImaginaryOne) ^ Alpha
            Dim z2 As Complex = Complex.Sqrt(R_ion / z1)
            Dim z3 As Complex = Complex.Coth(L * Complex.Sqrt(R_ion * z1))

            ' The factors are kept separate so the product matches Impedance term for term before
            ' it is inverted. For the example above the result is 1/(5-5i) = 0.1+0.1i S.
            Return 1 / (z2 * z3)
        End Function

        ''' <summary>
        ''' Creates a fresh Tlmqo filled from this instance's names, values and limits at offset 0.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewElement As New Tlmqo
            Me.ParameterNames.CopyTo(NewElement.ParameterNames, 0)
            Me.ParameterValues.CopyTo(NewElement.ParameterValues, 0)
            Me.LowerLimits.CopyTo(NewElement.LowerLimits, 0)
            Me.UpperLimits.CopyTo(NewElement.UpperLimits, 0)

            Return NewElement
        End Function

        ''' <summary>
        ''' Bounds come back as {lower(), upper()} in parameter order: one resistance window for
        ''' R_ion, then the Q-derived entries, then 1.0 in both rows for the last slot. The layout
        ''' is one entry shorter than the Bisquert one because there is no R_ct.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            'make fast estimates of tight limits
            Dim minZreal As Double = Spectrum.ZReal.Min
            Dim maxZreal As Double = Spectrum.ZReal.Max
            Dim allLow As Double
            Dim allHigh As Double
            ' Example: real parts from 20 to 500 ohm give an R_ion window of 0.002 to 5,000,000.
            ' Non-positive extremes are scaled the other way, so the window still widens.
            If minZreal > 0.0 Then  'the regular case
                allLow = minZreal / 10000
            Else                    'the weird case
                allLow = minZreal * 10000   'keep in mind that it's negative
            End If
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
            TightLow.AddRange(TightQ(0))
            TightLow.Add(1.0)
            TightHigh.Add(allHigh)
            TightHigh.AddRange(TightQ(1))
            TightHigh.Add(1.0)
            Return {TightLow.ToArray, TightHigh.ToArray}
        End Function
    End Class

    ''' <summary>
    ''' Blocking element with an absorbing pore end. It matches Tlmqo except that tanh replaces coth
    ''' in both impedance methods.
    ''' </summary>
    Public Class Tlmqs
        Inherits CircuitElement
        Public Const UniqueIDField As Long = -886550565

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
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 21
            End Get
        End Property
        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A simplified TLM for porous electrodes with neglectible electronic resistance, blocking conditions and non-reflecting (absorbing) inner pore boundary"
            End Get
        End Property
        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Z(w) = Sqrt(R_ion/(Q*(i*w)^a)) * Tanh(L*Sqrt(R_ion*Q*(i*w)^a))"
            End Get
        End Property
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property
        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Tlmqs"
            End Get
        End Property
        Public Overrides ReadOnly Property Name As String
            Get
                Return "TLM blocking, absorbing, simplified"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 4
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"TLM-Q R_ion", "TLM-Q Q", "TLM-Q alpha", "TLM-Q L"}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Return {50.0, 0.000001, 1.0, 1.0}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                ' These are the same strictly positive floors as Tlmqo, so R_ion and L never reach
                ' zero during a fit.
                Return {0.000000000000001, 0.000000000000001, 0.15, 0.000000000000001}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1000000000000000, 1000000000000000, 1.0, 1000000000000000}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterFixedStates As Boolean()
            Get
                Return {False, False, False, True}
            End Get
        End Property

        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0)
            Dim Q As Double = Params(pIndex + 1)
            Dim Alpha As Double = Params(pIndex + 2)
            Dim L As Double = Params(pIndex + 3)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas
            Dim z As Complex

            Dim z1 As Complex = Q * (omega * Complex.ImaginaryOne) ^ Alpha
            ' For small x, tanh(x) ≈ x, so at low frequency Z ≈ sqrt(R_ion/z1)*L*sqrt(R_ion*z1) =
            ' L*R_ion, which is 50 ohm with the defaults. At w = 1e6, tanh(5+5i) ≈ 1 and Z ≈ 5-5i
            ' ohm, as for Tlmqo.
            z = Complex.Sqrt(R_ion / z1) * Complex.Tanh(L * Complex.Sqrt(R_ion * z1))
            Return z
        End Function

        Public Overrides Function InverseImpedance(Frequency As Double,
                                                   Params() As Double,
                                                   pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0)
            Dim Q As Double = Params(pIndex + 1)
            Dim Alpha As Double = Params(pIndex + 2)
            Dim L As Double = Params(pIndex + 3)

            Dim omega As Double = 2.0 * Math.PI * Frequency         'angular frequency us
            Dim jOmega As Complex = Complex.ImaginaryOne * omega    'jw - a complex value that can be used on formulas

            Dim z1 As Complex = Q * (omega * Complex.ImaginaryOne) ^ Alpha
            Dim z2 As Complex = Complex.Sqrt(R_ion / z1)
            Dim z3 As Complex = Complex.Tanh(L * Complex.Sqrt(R_ion * z1))

            ' Reciprocal of z2*z3. At low frequency it tends to 1/(L*R_ion), which is 0.02 S with
            ' the defaults.
            Return 1 / (z2 * z3)
        End Function

        ''' <summary>
        ''' Creates a fresh Tlmqs filled from this instance's names, values and limits at offset 0.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewElement As New Tlmqs
            Me.ParameterNames.CopyTo(NewElement.ParameterNames, 0)
            Me.ParameterValues.CopyTo(NewElement.ParameterValues, 0)
            Me.LowerLimits.CopyTo(NewElement.LowerLimits, 0)
            Me.UpperLimits.CopyTo(NewElement.UpperLimits, 0)
            Return NewElement
        End Function

        ''' <summary>
        ''' Same layout as Tlmqo: the R_ion window, then the Q-derived entries, then 1.0 in both
        ''' rows for the final slot.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            'make fast estimates of tight limits
            Dim minZreal As Double = Spectrum.ZReal.Min
            Dim maxZreal As Double = Spectrum.ZReal.Max
            Dim allLow As Double
            Dim allHigh As Double
            ' A positive minimum is divided by 10000 and any other is multiplied, so the lower
            ' bound never moves upward; zero stays zero.
            If minZreal > 0.0 Then  'the regular case
                allLow = minZreal / 10000
            Else                    'the weird case
                allLow = minZreal * 10000   'keep in mind that it's negative
            End If
            ' The maximum is handled the opposite way, so the upper bound never moves downward.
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
            TightLow.AddRange(TightQ(0))
            TightLow.Add(1.0)
            TightHigh.Add(allHigh)
            TightHigh.AddRange(TightQ(1))
            TightHigh.Add(1.0)
            Return {TightLow.ToArray, TightHigh.ToArray}
        End Function
    End Class

End Namespace
