' Computes the impedance of a porous-electrode line whose cross element is a constant phase
' element (CPE) and whose two rails are the ionic and electronic resistances; it is a
' five-parameter circuit element. Impedance and InverseImpedance evaluate the same closed form
' independently, reading R_ion, Q, alpha, R_elec and L at pIndex+0 to pIndex+4. The Standard*
' arrays give names, defaults, bounds and fixed flags in that same order. GetTightLimits derives
' bounds from a spectrum, and Clone copies the instance's arrays into a new object.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2.TransmissionLineModels
    ''' <summary>
    ''' Transmission-line-model for a porous electrode with ionic and electronic resistance (blocking electrode).
    ''' </summary>
    Public Class TLMeb
        Inherits CircuitElement

        ''' <summary>
        ''' Identifier returned by UniqueID.
        ''' </summary>
        Public Const UniqueIDField As Int64 = 772899184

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
                Return 22
            End Get
        End Property


        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "Describes a porous electrode with non-neglectable electronic resistance in the solid phase and underblocking conditions."
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "Z = a * (lam * x1 * x1 + 2 * lam * xp / C + L * xp / a + lam * x2 * x2) / xs      with xs=R_ion+R_elec, xp=R_ion*R_elec, lam=Sqrt(Z_cpe/xs), a=Coth(1/lam), C=Cosh(1/lam)"
            End Get
        End Property

        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Tlmeb"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "TLM blocking, extended"
            End Get
        End Property


        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 5
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return New String() {"TLM-EB R_ion", "TLM-EB Q", "TLM-EB alpha", "TLM-EB R_elec", "L"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                ' The defaults give xs = 60 Ohm and xp = 500 Ohm²; alpha = 1 turns the CPE into
                ' 1/(i*w*Q), an ideal capacitor.
                Return {50, 0.000001, 1.0, 10, 1.0}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                ' alpha is bounded to 0.15..1 and every other parameter to 1e-15..1e15, so values
                ' inside these bounds keep xs positive.
                Return {0.000000000000001, 0.000000000000001, 0.15, 0.000000000000001, 0.000000000000001}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return {1000000000000000.0, 1000000000000000.0, 1.0, 1000000000000000.0, 1000000000000000.0}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterFixedStates() As Boolean()
            Get
                ' Only L, the last entry, is fixed by default.
                Return {False, False, False, False, True}
            End Get
        End Property

        Public Overrides Function Impedance(ByVal Frequency As Double, ByVal Params() As Double, ByVal pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0) 'pore-resistance in Ohm
            Dim Q As Double = Params(pIndex + 1) 'CPE Q
            Dim alpha As Double = Params(pIndex + 2) 'CPE-alpha
            Dim R_elec As Double = Params(pIndex + 3) 'resistance of electrode in Ohm
            Dim L As Double = Params(pIndex + 4) 'dimensionless length of electrode

            Dim w As Double = 2 * Math.PI * Frequency
            ' CPE impedance 1/((i*w)^alpha*Q); for example, the defaults at f = 1 Hz give w ≈
            ' 6.283 and z_cpe ≈ -159155i Ohm.
            Dim z_cpe As Complex = 1 / ((New Complex(0, w)) ^ alpha * Q)
            Dim xs As Double = R_ion + R_elec 'series-resistance
            Dim xp As Double = R_ion * R_elec 'product-resistance
            ' lam = Sqrt(z_cpe/xs) and arg = L/lam; Coth and Cosh of arg weight the rail terms
            ' below.
            Dim lam As Complex = Complex.Sqrt(z_cpe / xs)
            Dim arg As Complex = L / lam
            Dim a As Complex = Complex.Coth(arg)
            Dim c As Complex = Complex.Cosh(arg)
            ' Same form as the both-ends-Infinite branch of GeneralizedTLM_ZType, with xi1 =
            ' R_ion, xi2 = R_elec and p_z = L.
            Dim z As Complex = a * (lam * R_ion * R_ion + 2 * lam * xp / c + L * xp / a + lam * R_elec * R_elec) / xs
            Return z
        End Function

        Public Overrides Function InverseImpedance(ByVal Frequency As Double, ByVal Params() As Double, ByVal pIndex As Integer) As Complex
            Dim R_ion As Double = Params(pIndex + 0) 'pore-resistance in Ohm
            Dim Q As Double = Params(pIndex + 1) 'CPE Q
            Dim alpha As Double = Params(pIndex + 2) 'CPE-alpha
            Dim R_elec As Double = Params(pIndex + 3) 'resistance of electrode in Ohm
            Dim L As Double = Params(pIndex + 4) 'dimensionless length of electrode

            Dim w As Double = 2 * Math.PI * Frequency
            Dim z_cpe As Complex = 1 / ((New Complex(0, w)) ^ alpha * Q)
            Dim xs As Double = R_ion + R_elec 'series-resistance
            Dim xp As Double = R_ion * R_elec 'product-resistance
            Dim lam As Complex = Complex.Sqrt(z_cpe / xs)
            Dim arg As Complex = L / lam
            Dim a As Complex = Complex.Coth(arg)
            Dim c As Complex = Complex.Cosh(arg)
            ' Recomputes the whole expression instead of calling Impedance, so any change to the
            ' formula must be made in both methods.
            Dim z As Complex = 1 / (a * (lam * R_ion * R_ion + 2 * lam * xp / c + L * xp / a + lam * R_elec * R_elec) / xs)
            Return z
        End Function


        Public Overrides Function Clone() As Object
            Dim clone_ec As New TLMeb()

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
                ' Dividing a positive minimum and multiplying a negative one both push the start
                ' outward: minR = 5 gives 0.0005, and minR = -2 gives -20000.
                rStart1 = minR / 10000
            Else : rStart1 = minR * 10000
            End If

            Dim rStop1 As Double
            If maxR > 0 Then
                ' Likewise, maxR = 200 gives 2,000,000 and maxR = -3 gives -0.0003; both stop
                ' values are at or above maxR.
                rStop1 = maxR * 10000
            Else : rStop1 = maxR / 10000
            End If
            Dim QLimits As Double()() = clsConstantPhaseElement.GetTightlimitsQ(Spectrum)

            Dim l As New List(Of Double), u As New List(Of Double)
            'R_ion
            l.Add(rStart1)
            ' Bounds are appended in parameter order: R_ion, the CPE bounds from GetTightlimitsQ,
            ' R_elec, then 1.0 for L, so L's lower and upper bounds are equal.
            l.AddRange(QLimits(0))
            l.Add(rStart1)
            l.Add(1.0)

            u.Add(rStop1)
            u.AddRange(QLimits(1))
            u.Add(rStop1)
            u.Add(1.0)

            Return {l.ToArray, u.ToArray}
        End Function

    End Class
End Namespace
