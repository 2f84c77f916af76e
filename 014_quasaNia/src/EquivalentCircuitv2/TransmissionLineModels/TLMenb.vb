' Computes the impedance of a porous-electrode line whose cross element is a CPE in parallel with
' a charge-transfer resistance, between ionic and electronic rails; it is a six-parameter element.
' Impedance and InverseImpedance each rebuild the same closed form from Params at pIndex+0 to
' pIndex+5, in the order R_ion, R_ct, Q, alpha, R_elec, L. That order is also used by every
' Standard* array and by the bounds from GetTightLimits. Clone copies the instance's arrays into a
' new object.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2.TransmissionLineModels
    ''' <summary>
    ''' Transmission-line-model for a porous electrode with ionic and electronic resistance (non-blocking electrode).
    ''' </summary>
    Public Class TLMenb
        Inherits CircuitElement
        ''' <summary>
        ''' Identifier returned by UniqueID.
        ''' </summary>
        Public Const UniqueIDField As Int64 = -464721273

        Public Overrides ReadOnly Property UniqueID As Int64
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
                Return 23
            End Get
        End Property


        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "Describes a porous electrode with non-neglectable electronic resistance in the solid phase and under non-blocking conditions."
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Z = a * (lam * x1 * x1 + 2 * lam * xp / C + L * xp / a + lam * x2 * x2) / xs      with xs=R_ion+R_elec, xp=R_ion*R_elec, lam=Sqrt(1/((i*w)^a*Q)/xs), a=Coth(1/lam), C=Cosh(1/lam)"
            End Get
        End Property

        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Tlmenb"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "TLM non-blocking, extended"
            End Get
        End Property


        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 6
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return New String() {"TLM-ENB R_ion", "TLM-ENB R_ct", "TLM-ENB Q", "TLM-ENB alpha", "TLM-ENB R_elec", "L"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                ' Defaults are R_ion 50, R_ct 100 and R_elec 10 Ohm; with alpha = 1 the CPE part
                ' is an ideal capacitor.
                Return {50, 100, 0.000001, 1.0, 10, 1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                ' alpha is bounded to 0.15..1 and every other parameter to 1e-15..1e15, so R_ct
                ' stays nonzero within bounds and 1/R_ct is finite.
                Return {0.000000000000001, 0.000000000000001, 0.000000000000001, 0.15, 0.000000000000001, 0.000000000000001}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return {1000000000000000.0, 1000000000000000.0, 1000000000000000.0, 1.0, 1000000000000000.0, 1000000000000000.0}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterFixedStates() As Boolean()
            Get
                ' L, the sixth entry, is the only parameter fixed by default.
                Return {False, False, False, False, False, True}
            End Get
        End Property

        Public Overrides Function Impedance(ByVal Frequency As Double, ByVal Params() As Double, ByVal pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0) 'pore-resistance in Ohm
            ' R_elec is read from slot 4 before R_ct is read, but the slot layout still follows
            ' the parameter-name order.
            Dim R_elec As Double = Params(pIndex + 4) 'resistance of electrode in Ohm
            Dim R_ct As Double = Params(pIndex + 1) 'charge transfer-resistance in Ohm
            Dim Q As Double = Params(pIndex + 2) 'CPE Q
            Dim alpha As Double = Params(pIndex + 3) 'CPE-alpha
            Dim L As Double = Params(pIndex + 5) 'dimensionless length of electrode

            Dim w As Double = 2 * Math.PI * Frequency
            ' The cross impedance inverts the sum of the CPE admittance and 1/R_ct; as R_ct grows,
            ' 1/R_ct shrinks and z_cpe approaches the blocking CPE used by TLMeb.
            Dim z_cpe As Complex = 1 / ((1 / R_ct) + (New Complex(0, w)) ^ alpha * Q)
            Dim xs As Double = R_ion + R_elec 'series-resistance
            Dim xp As Double = R_ion * R_elec 'product-resistance
            ' lam = Sqrt(z_cpe/xs) with xs = R_ion + R_elec; for the defaults xs = 60 and xp =
            ' 500.
            Dim lam As Complex = Complex.Sqrt(z_cpe / xs)
            Dim arg As Complex = L / lam
            Dim a As Complex = Complex.Coth(arg)
            Dim c As Complex = Complex.Cosh(arg)
            ' Same closed form as TLMeb.Impedance; only z_cpe differs.
            Dim z As Complex = a * (lam * R_ion * R_ion + 2 * lam * xp / c + L * xp / a + lam * R_elec * R_elec) / xs
            Return z
        End Function

        Public Overrides Function InverseImpedance(ByVal Frequency As Double, ByVal Params() As Double, ByVal pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0) 'pore-resistance in Ohm
            Dim R_elec As Double = Params(pIndex + 4) 'resistance of electrode in Ohm
            Dim R_ct As Double = Params(pIndex + 1) 'charge transfer-resistance in Ohm
            Dim Q As Double = Params(pIndex + 2) 'CPE Q
            Dim alpha As Double = Params(pIndex + 3) 'CPE-alpha
            Dim L As Double = Params(pIndex + 5) 'dimensionless length of electrode

            Dim w As Double = 2 * Math.PI * Frequency
            Dim z_cpe As Complex = 1 / ((1 / R_ct) + (New Complex(0, w)) ^ alpha * Q)
            Dim xs As Double = R_ion + R_elec 'series-resistance
            Dim xp As Double = R_ion * R_elec 'product-resistance
            Dim lam As Complex = Complex.Sqrt(z_cpe / xs)
            Dim arg As Complex = L / lam
            Dim a As Complex = Complex.Coth(arg)
            Dim c As Complex = Complex.Cosh(arg)
            ' An independent reciprocal of the Impedance expression, so both methods must change
            ' together.
            Dim z As Complex = 1 / (a * (lam * R_ion * R_ion + 2 * lam * xp / c + L * xp / a + lam * R_elec * R_elec) / xs)
            Return z
        End Function


        Public Overrides Function Clone() As Object
            Dim clone_ec As New TLMenb()

            ' CopyTo at offset 0 needs the new instance's arrays to be at least as long as these.
            ParameterNames.CopyTo(clone_ec.ParameterNames, 0)
            ParameterValues.CopyTo(clone_ec.ParameterValues, 0)
            LowerLimits.CopyTo(clone_ec.LowerLimits, 0)
            UpperLimits.CopyTo(clone_ec.UpperLimits, 0)

            Return clone_ec
        End Function

        Public Overloads Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim minR As Double = Spectrum.ZReal.Min
            Dim maxR As Double = Spectrum.ZReal.Max

            Dim rStart1 As Double
            If minR > 0 Then
                ' A positive minimum is divided and a negative one multiplied, which widens the
                ' range downward either way: minR = 5 gives 0.0005, and minR = -2 gives -20000.
                rStart1 = minR / 10000
            Else : rStart1 = minR * 10000
            End If

            Dim rStop1 As Double
            If maxR > 0 Then
                ' maxR = 200 gives 2,000,000 and maxR = -3 gives -0.0003; both stop values are at
                ' or above maxR.
                rStop1 = maxR * 10000
            Else : rStop1 = maxR / 10000
            End If
            Dim QLimits As Double()() = clsConstantPhaseElement.GetTightlimitsQ(Spectrum)

            Dim l As New List(Of Double), u As New List(Of Double)
            'R_ion
            l.Add(rStart1)
            ' Bounds follow parameter order: R_ion and R_ct share the same resistance range, then
            ' come the CPE bounds from GetTightlimitsQ, then R_elec, and finally L, pinned at 1.0
            ' on both sides.
            l.Add(rStart1)
            l.AddRange(QLimits(0))
            l.Add(rStart1)
            l.Add(1.0)

            u.Add(rStop1)
            u.Add(rStop1)
            u.AddRange(QLimits(1))
            u.Add(rStop1)
            u.Add(1.0)

            Return {l.ToArray, u.ToArray}
        End Function

    End Class
End Namespace
