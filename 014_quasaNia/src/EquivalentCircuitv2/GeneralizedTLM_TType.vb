' Computes the complex impedance of a transmission-line model built from five subchains (ZA, Xi1,
' Zeta, Xi2, ZB) plus a length parameter, wired in a T arrangement. The constructor checks whether
' Xi2, ZA and ZB are flagged zero, infinite or normal, and stores one closed-form expression in a
' delegate. CalculateImpedance evaluates each subchain at frequency f from one shared parameter
' array, reads the length that follows them, and passes all six values to that delegate. The
' limiting cases get reduced expressions because the general one divides by ZA and ZB. Clones are
' built through the constructor, so each copy picks its expression again.
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.ComplexNumbers.Complex
Namespace EquivalentCircuitv2
    ''' <summary>
    ''' Only the impedance math and the identifying strings are defined here; the subchains
    ''' themselves come through the base constructor.
    ''' </summary>
    Public Class GeneralizedTLM_TType
        Inherits GeneralizedTLMBase
        ''' <summary>
        ''' Returned by UniqueID for every instance, whatever its subchains are.
        ''' </summary>
        Public Const UniqueIDField As Long = 262321356
        ''' <summary>
        ''' The expression is chosen once, from the Status values the subchains report at this
        ''' moment. A later change of status does not re-select it.
        ''' </summary>
        Sub New(pZA As TLMSubchain, pXi1 As TLMSubchain, pZeta As TLMSubchain, pXi2 As TLMSubchain, pZB As TLMSubchain)
            MyBase.New(pZA, pXi1, pZeta, pXi2, pZB)
            ' The branches cover all nine ZA/ZB combinations when Xi2 is Zero. They cover eight
            ' when Xi2 is Normal, all except Normal/Normal.
            If pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Zero_Zero
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Zero_Infinite
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Zero_Normal
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Infinite_Zero
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Infinite_Infinite
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Infinite_Normal
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Normal_Zero
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Normal_Infinite
            ElseIf pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Normal Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Normal_Normal

            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Zero_Normal
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Zero_Zero
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Zero_Infinite
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Normal_Zero
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Infinite_Zero
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Infinite_Normal
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Infinite_Infinite
            ElseIf pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Normal_Infinite
            Else
                _ImpedanceFunction = AddressOf CalculateImpedanceFull
            End If

        End Sub
        ''' <summary>
        ''' The constructor writes the auto-property's backing field _ImpedanceFunction, because a
        ''' ReadOnly auto-property can only be set there.
        ''' </summary>
        Private ReadOnly Property ImpedanceFunction As ImpedanceFunctionDelegate

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A customizable transmission-line-model with T-Type connections"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "See Table 3 in DOI 10.1016/j.electacta.2015.02.065"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "GeneralizedTLM_T"
            End Get
        End Property

        Protected Overrides ReadOnly Property TypeArgument As String
            Get
                Return "T"
            End Get
        End Property

        ''' <summary>
        ''' Building the copy with New makes the constructor choose the expression again from the
        ''' passed subchains.
        ''' </summary>
        Protected Overrides Function CreateCloneObject(pZA As TLMSubchain, pXi1 As TLMSubchain, pZeta As TLMSubchain, pXi2 As TLMSubchain, pZB As TLMSubchain) As GeneralizedTLMBase
            Return New GeneralizedTLM_TType(pZA, pXi1, pZeta, pXi2, pZB)
        End Function

        ''' <summary>
        ''' Params is shared with other elements, and pIndex is where this element's values start.
        ''' pIndex is passed ByVal, so advancing it here never moves the caller's index.
        ''' </summary>
        Protected Overrides Function CalculateImpedance(f As Double, Params() As Double, pIndex As Integer) As Complex
            ' Only Xi2, ZA and ZB have reduced expressions. A non-Normal Zeta or Xi1, or an
            ' infinite Xi2, yields NaN instead of an impedance.
            If pZeta.Status <> ParamStatus.Normal OrElse pXi1.Status <> ParamStatus.Normal OrElse pXi2.Status = ParamStatus.Infinite Then Return Complex.NaN
            Dim pZANParams As Integer = pZA.GetParameterCount()
            Dim pXi1NParams As Integer = pXi1.GetParameterCount()
            Dim pZetaNParams As Integer = pZeta.GetParameterCount()
            Dim pXi2NParams As Integer = pXi2.GetParameterCount()
            Dim pZBNParams As Integer = pZB.GetParameterCount()

            ' The subchains read consecutive slices in a fixed order: ZA, Xi1, Zeta, Xi2, ZB. For
            ' example, with counts 1, 2, 1, 0, 1 and pIndex 0, ZA starts at 0, Xi1 at 1, Zeta at
            ' 3, Xi2 and ZB both at 4, and the length is at 5.
            Dim pZAVal As Complex = pZA.GetImpedance(f, Params, pIndex)
            pIndex += pZANParams

            Dim pXi1Val As Complex = pXi1.GetImpedance(f, Params, pIndex)
            pIndex += pXi1NParams

            Dim pZetaVal As Complex = pZeta.GetImpedance(f, Params, pIndex)
            pIndex += pZetaNParams

            Dim pXi2Val As Complex = pXi2.GetImpedance(f, Params, pIndex)
            pIndex += pXi2NParams

            Dim pZBVal As Complex = pZB.GetImpedance(f, Params, pIndex)
            pIndex += pZBNParams

            ' The length is the single value after all subchain parameters. Params must hold at
            ' least pIndex plus the total count plus one entries, or this index is out of range.
            Dim l As Double = Params(pIndex)
            ' The values map positionally onto the delegate's arguments: zp is ZA, za is Xi1, zb
            ' is Zeta, zc is Xi2, zq is ZB and L is the length.
            Return ImpedanceFunction.Invoke(pZAVal, pXi1Val, pZetaVal, pXi2Val, pZBVal, l)
        End Function

        ''' <summary>
        ''' The result is a11 plus a12 times a13 divided by (a21 + a22). Both a13 and a22 contain
        ''' 1/zp and 1/zq, and a21 contains 1/(zp*zq), which is why zero or infinite end impedances
        ''' are routed to the reduced functions.
        ''' </summary>
        Private Function CalculateImpedanceFull(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            ' Every CoshX and SinhX term below shares this argument. It scales with L and the
            ' square root of (Xi1 + Xi2) over Zeta.
            Dim tq As Complex = Sqrt((za + zc) / zb) * L
            ' This is the L-scaled product-over-sum of Xi1 and Xi2. It is also the complete result
            ' when Xi2 is Normal and both ends are Zero.
            Dim a11 As Complex = (za * zc * L) / (za + zc)
            Dim a12 As Complex = ((za * za) * Sqrt(zb)) / (za + zc) ^ 1.5
            ' Sqrt(zb * (za + zc)) appears in a13 and again in a21 and a22. In a21 it enters
            ' squared, as zb * (za + zc).
            Dim a13 As Complex = (2 * (CoshX(tq) - 1)) + ((1 / zp) + (1 / zq)) * Sqrt(zb * (za + zc)) * SinhX(tq)
            Dim a21 As Complex = (1 + ((1 / (zp * zq)) * zb * (za + zc))) * SinhX(tq)
            Dim a22 As Complex = ((1 / zp) + (1 / zq)) * Sqrt(zb * (za + zc)) * CoshX(tq)
            Dim antiLaplace As Complex = a11 + a12 * a13 / (a21 + a22)
            Return antiLaplace
        End Function

        ''' <summary>
        ''' With Xi2 Zero, zc is ignored and (za + zc) collapses to za, so the argument becomes L *
        ''' Sqrt(za / zb). This function and the Zero_Normal_Infinite one swap zp and zq roles with
        ''' their mirrors.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Normal_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * (-2 * zp * zq + 2 * zp * zq * CoshX(L * Sqrt(za / zb)) + Sqrt(za * zb) * (zp + zq) * SinhX(L * Sqrt(za / zb))) / (Sqrt(za * zb) * (zp + zq) * CoshX(L * Sqrt(za / zb)) + (za * zb + zp * zq) * SinhX(L * Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' This is the mirror of Zero_Normal_Zero, with zq in place of zp.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Zero_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * zq / (Sqrt(za * zb) + zq * Coth(L * Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' This follows from Zero_Zero_Normal: setting zq to 0 makes its numerator zero.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Zero_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return CType(0.0, Complex)
        End Function

        ''' <summary>
        ''' This is Zero_Zero_Normal as zq grows without bound, since zq cancels and 1/Coth becomes
        ''' Tanh. Zero_Infinite_Zero returns the same expression.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Zero_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * Tanh(L * Sqrt(za / zb))
        End Function

        ''' <summary>
        ''' This is the mirror of Zero_Zero_Normal, with zp replacing zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Normal_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * zp / (Sqrt(za * zb) + zp * Coth(L * Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' This is identical to Zero_Zero_Infinite, because swapping which end is zero and which is
        ''' infinite gives the same value.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Infinite_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * Tanh(L * Sqrt(za / zb))
        End Function

        ''' <summary>
        ''' Only zq enters here, so zp is ignored because ZA is infinite.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Infinite_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * (-2 * zq + 2 * zq * CoshX(L * Sqrt(za / zb)) + Sqrt(za * zb) * SinhX(L * Sqrt(za / zb))) / (Sqrt(za * zb) * CoshX(L * Sqrt(za / zb)) + zq * SinhX(L * Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' Here the Tanh argument is halved and the whole expression is doubled, compared with the
        ''' single-infinite-end case.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Infinite_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return 2 * Sqrt(za) * Sqrt(zb) * Tanh(L * Sqrt(za / zb) / 2)
        End Function

        ''' <summary>
        ''' This mirrors Zero_Infinite_Normal, with zp in place of zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Normal_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return Sqrt(za) * Sqrt(zb) * (-2 * zp + 2 * zp * CoshX(L * Sqrt(za / zb)) + Sqrt(za * zb) * SinhX(L * Sqrt(za / zb))) / (Sqrt(za * zb) * CoshX(L * Sqrt(za / zb)) + zp * SinhX(L * Sqrt(za / zb)))
        End Function


        ''' <summary>
        ''' With Xi2 Normal, every argument uses (za + zc) in place of za. Normal_Normal_Zero is the
        ''' same expression with zp in place of zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Zero_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * (L * zc * Sqrt(za + zc) * Sqrt(zb * (za + zc)) * zq * CoshX(L * Sqrt((za + zc) / zb)) + Sqrt(zb) * (L * Sqrt(zb) * zc * (za + zc) ^ 1.5 + za * Sqrt(zb * (za + zc)) * zq) * SinhX(L * Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * (Sqrt(zb * (za + zc)) * zq * CoshX(L * Sqrt((za + zc) / zb)) + zb * (za + zc) * SinhX(L * Sqrt((za + zc) / zb))))
        End Function

        ''' <summary>
        ''' This equals a11 of the general expression; all hyperbolic terms drop out.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Zero_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return (L * za * zc) / (za + zc)
        End Function

        ''' <summary>
        ''' This is the same formula as Normal_Infinite_Zero: the a11 term plus a Tanh term over (za
        ''' + zc)^1.5.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Zero_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * ((L * zc) / (za + zc) + ((za * Sqrt(zb)) * Tanh(L * Sqrt((za + zc) / zb))) / (za + zc) ^ 1.5)
        End Function

        ''' <summary>
        ''' This mirrors Normal_Zero_Normal, with zp in place of zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Normal_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * (L * zc * Sqrt(za + zc) * Sqrt(zb * (za + zc)) * zp * CoshX(L * Sqrt((za + zc) / zb)) + Sqrt(zb) * (L * Sqrt(zb) * zc * (za + zc) ^ 1.5 + za * Sqrt(zb * (za + zc)) * zp) * SinhX(L * Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * (Sqrt(zb * (za + zc)) * zp * CoshX(L * Sqrt((za + zc) / zb)) + zb * (za + zc) * SinhX(L * Sqrt((za + zc) / zb))))
        End Function

        ''' <summary>
        ''' This is identical to Normal_Zero_Infinite, so swapping the zero and infinite ends does
        ''' not change the result.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Infinite_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * ((L * zc) / (za + zc) + ((za * Sqrt(zb)) * Tanh(L * Sqrt((za + zc) / zb))) / (za + zc) ^ 1.5)
        End Function

        ''' <summary>
        ''' Only zq appears, because ZA is infinite. Normal_Normal_Infinite is the same expression
        ''' with zp.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Infinite_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * (-2 * za * Sqrt(zb) * zq + (L * zc * Sqrt(za + zc) * Sqrt(zb * (za + zc)) + 2 * za * Sqrt(zb) * zq) * CoshX(L * Sqrt((za + zc) / zb)) + (za * Sqrt(zb) * Sqrt(zb * (za + zc)) + L * zc * Sqrt(za + zc) * zq) * SinhX(L * Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * (Sqrt(zb * (za + zc)) * CoshX(L * Sqrt((za + zc) / zb)) + zq * SinhX(L * Sqrt((za + zc) / zb))))
        End Function

        ''' <summary>
        ''' Like Zero_Infinite_Infinite, the Tanh argument is halved and its term is doubled, on top
        ''' of the a11 term.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Infinite_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * ((L * zc) / (za + zc) + (2 * za * Sqrt(zb) * Tanh(L * Sqrt((za + zc) / zb) / 2)) / (za + zc) ^ 1.5)
        End Function

        ''' <summary>
        ''' This mirrors Normal_Infinite_Normal, with zp in place of zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Normal_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, L As Double) As Complex
            Return za * (-2 * za * Sqrt(zb) * zp + (L * zc * Sqrt(za + zc) * Sqrt(zb * (za + zc)) + 2 * za * Sqrt(zb) * zp) * CoshX(L * Sqrt((za + zc) / zb)) + (za * Sqrt(zb) * Sqrt(zb * (za + zc)) + L * zc * Sqrt(za + zc) * zp) * SinhX(L * Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * (Sqrt(zb * (za + zc)) * CoshX(L * Sqrt((za + zc) / zb)) + zp * SinhX(L * Sqrt((za + zc) / zb))))
        End Function


    End Class
End Namespace
