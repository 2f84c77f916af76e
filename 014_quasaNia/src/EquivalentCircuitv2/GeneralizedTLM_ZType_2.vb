' Computes a complex impedance at a frequency from five subchain impedances and a length, all read
' from one flat parameter array, using closed-form expressions in cosh, sinh, tanh and coth. The
' constructor checks the Status of the pXi2, pZA and pZB subchains once and stores the matching
' expression in a delegate. CalculateImpedance then reads each subchain's impedance in a fixed
' order, takes the next array entry as the length, and invokes that delegate. Combinations without
' a reduced expression of their own fall back to CalculateImpedanceFull. Cloning goes through the
' same constructor, so a clone picks its expression again from the subchains it receives.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
    Public Class GeneralizedTLM_ZType_2 : Inherits GeneralizedTLMBase

#Region "ConstantFields"
        ''' <summary>
        ''' Value returned by the UniqueID override.
        ''' </summary>
        Public Const UniqueIDField As Long = 296365912

#End Region 'ConstantFields

#Region "MemberFields"
        ''' <summary>
        ''' Set only in the constructor. It decides whether TypeArgument yields "Z" and is handed on
        ''' to every clone.
        ''' </summary>
        Private ReadOnly didContainZField As Boolean
        ''' <summary>
        ''' Expression picked by the constructor for the statuses it saw. Nothing in this class
        ''' assigns it afterward, so every CalculateImpedance call reuses the same choice.
        ''' </summary>
        Private _ImpedanceFunction As ImpedanceFunctionDelegate
#End Region 'MemberFields

#Region "Constructors"
        ''' <summary>
        ''' Branch names read in the order pXi2_pZA_pZB, so Zero_Normal_Infinite means pXi2 Zero,
        ''' pZA Normal and pZB Infinite. pXi1 and pZeta are not consulted here; CalculateImpedance
        ''' rejects them unless they are Normal.
        ''' </summary>
        Public Sub New(pZA As TLMSubchain,
                       pXi1 As TLMSubchain,
                       pZeta As TLMSubchain,
                       pXi2 As TLMSubchain,
                       pZB As TLMSubchain,
                       hadZField As Boolean)
            MyBase.New(pZA, pXi1, pZeta, pXi2, pZB)
            Me.didContainZField = hadZField
            ' Each of the nine Zero, Normal and Infinite combinations of pZA and pZB has its own
            ' branch while pXi2 is Zero.
            If (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Normal) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Normal_Normal
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Zero_Normal
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Zero_Zero
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Zero_Infinite
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Normal_Zero
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Infinite_Zero
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Infinite_Normal
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Infinite_Infinite
            ElseIf (pXi2.Status = ParamStatus.Zero AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Zero_Normal_Infinite
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Zero_Normal
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Zero_Zero
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Zero_Infinite
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Normal_Zero
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Infinite_Zero
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Infinite_Normal
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Infinite_Infinite
            ElseIf (pXi2.Status = ParamStatus.Normal AndAlso pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite) Then
                _ImpedanceFunction = AddressOf Calculate_pXi2_pZA_pZB_Normal_Normal_Infinite
            Else
                _ImpedanceFunction = AddressOf CalculateImpedanceFull
            End If
        End Sub

#End Region 'Constructors

#Region "MemberMethods"

#Region "Properties"

        Private ReadOnly Property ImpedanceFunction As ImpedanceFunctionDelegate
            Get
                Return _ImpedanceFunction
            End Get
        End Property

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A customizable transmission-line-model with Z-Type connections"
            End Get
        End Property

        ''' <summary>
        ''' Refers to an external table of formulas instead of giving a formula inline.
        ''' </summary>
        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "See Table 3 in DOI 10.1016/j.electacta.2015.02.065"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "GeneralizedTLM_Z"
            End Get
        End Property

        ''' <summary>
        ''' Yields "Z" only when the constructor received hadZField = True, otherwise String.Empty.
        ''' </summary>
        Protected Overrides ReadOnly Property TypeArgument As String
            Get
                Return If(didContainZField, "Z", String.Empty)
            End Get
        End Property

#End Region 'Properties

        ''' <summary>
        ''' Rebuilds through the public constructor with the current flag. The clone's TypeArgument
        ''' therefore matches, and its expression is chosen again from the statuses of the subchains
        ''' passed in.
        ''' </summary>
        Protected Overrides Function CreateCloneObject(pZA As TLMSubchain, pXi1 As TLMSubchain, pZeta As TLMSubchain, pXi2 As TLMSubchain, pZB As TLMSubchain) As GeneralizedTLMBase
            Return New GeneralizedTLM_ZType_2(pZA, pXi1, pZeta, pXi2, pZB, Me.didContainZField)
        End Function

        ''' <summary>
        ''' Consumes Params from pIndex onward in the order ZA, Xi1, Zeta, Xi2, ZB, each taking its
        ''' own GetParameterCount entries, then takes the single entry after them as the length.
        ''' </summary>
        Protected Overrides Function CalculateImpedance(ByVal f As Double, ByVal Params As Double(), ByVal pIndex As Integer) As Complex
            Dim nZA As Complex
            Dim nXi1 As Complex
            Dim nZeta As Complex
            Dim nXi2 As Complex
            Dim nZB As Complex
            Dim nL As Double
            ' These structures yield NaN instead of a value: Zeta and Xi1 must be Normal, and an
            ' Infinite Xi2 has no expression in this class.
            If (pZeta.Status <> ParamStatus.Normal OrElse
                pXi1.Status <> ParamStatus.Normal OrElse
                pXi2.Status = ParamStatus.Infinite) Then
                Return Complex.NaN
            End If
            Dim nZACount As Integer = pZA.GetParameterCount
            Dim nXi1Count As Integer = pXi1.GetParameterCount
            Dim nZetaCount As Integer = pZeta.GetParameterCount
            Dim nXi2Count As Integer = pXi2.GetParameterCount
            Dim nZBCount As Integer = pZB.GetParameterCount
            ' Example: starting at pIndex 4 with counts 1, 2, 1, 1, 1, ZA reads from 4, Xi1 from
            ' 5, Zeta from 7, Xi2 from 8, ZB from 9, and the length is Params(10).
            nZA = pZA.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + nZACount
            nXi1 = pXi1.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + nXi1Count
            nZeta = pZeta.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + nZetaCount
            nXi2 = pXi2.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + nXi2Count
            nZB = pZB.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + nZBCount
            ' Params must hold at least one entry beyond the last subchain's parameters, or this
            ' read throws IndexOutOfRangeException. pIndex is ByVal, so advancing it leaves the
            ' caller's index unchanged.
            nL = Params(pIndex)
            ' The delegates name their parameters zp, za, zb, zc, zq, l. By position, zp is ZA, za
            ' is Xi1, zb is Zeta, zc is Xi2 and zq is ZB.
            Return ImpedanceFunction.Invoke(nZA, nXi1, nZeta, nXi2, nZB, nL)
        End Function

        ''' <summary>
        ''' With beta = l*sqrt((Xi1+Xi2)/Zeta), the result is w1 = l*Xi1*Xi2/(Xi1+Xi2) plus
        ''' sqrt(Zeta)/(Xi1+Xi2)^1.5 times a ratio of cosh and sinh terms. The terminals zp and zq
        ''' appear only as divisors, so a Zero terminal cannot use this path; those statuses have
        ''' reduced expressions below.
        ''' </summary>
        Private Function CalculateImpedanceFull(ByVal zp As Complex, ByVal za As Complex, ByVal zb As Complex, ByVal zc As Complex, ByVal zq As Complex, ByVal l As Double) As Complex
            Dim beta As Complex = Complex.Sqrt((za + zc) / zb) * l
            Dim w1 As Complex = za * zc * l / (za + zc)
            Dim w2 As Complex = Complex.Sqrt(zb) / Complex.Pow((za + zc), 1.5)
            ' Each terminal divides the square of the opposite rail: Xi2 squared over ZA and Xi1
            ' squared over ZB.
            Dim nom As Complex = (za * za + zc * zc) * CoshX(beta) + 2.0 * za * zc + (zc * zc / zp + za * za / zq) * (Complex.Sqrt(zb * (za + zc))) * Complex.Sinh(beta)
            ' As zp and zq both grow, denom2 vanishes and denom1 tends to sinh(beta). This is the
            ' form Normal_Infinite_Infinite uses.
            Dim denom1 As Complex = (1 + 1 / (zp * zq) * zb * (za + zc)) * Complex.Sinh(beta)
            Dim denom2 As Complex = (1 / zp + 1 / zq) * Complex.Sqrt(zb * (za + zc)) * CoshX(beta)
            Return w1 + w2 * nom / (denom1 + denom2)
        End Function

        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Normal_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return l * za * zc / (za + zc) + (Complex.Sqrt(zb)) * (2 * za * zc + (za ^ 2 + zc ^ 2) * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (Complex.Sqrt(zb * (za + zc))) * (zc ^ 2 / zp + za ^ 2 / zq) * SinhX(l * Complex.Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * ((Complex.Sqrt(zb * (za + zc))) * (zp ^ -1 + zq ^ -1) * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (1 + zb * (za + zc) / (zp * zq)) * SinhX(l * Complex.Sqrt((za + zc) / zb))))
        End Function

        ''' <summary>
        ''' With Xi2 Zero, the sum Xi1+Xi2 becomes Xi1, so the argument is l*sqrt(Xi1/Zeta) and zc
        ''' is never read. Both terminals still load the expression through the cosh and sinh terms.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Normal_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return Complex.Sqrt(za) * Complex.Sqrt(zb) * zp * (zq * CoshX(l * Complex.Sqrt(za / zb)) + Complex.Sqrt(za * zb) * SinhX(l * Complex.Sqrt(za / zb))) /
                   (Complex.Sqrt(za * zb) * (zp + zq) * CoshX(l * Complex.Sqrt(za / zb)) + (za * zb + zp * zq) * SinhX(l * Complex.Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' A Zero Xi2 together with a Zero ZA gives 0 for any ZB status. This case and the next two
        ''' read none of their arguments.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Zero_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return 0
        End Function

        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Zero_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return 0
        End Function

        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Zero_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return 0
        End Function

        ''' <summary>
        ''' Dividing through by coth gives ZA in parallel with
        ''' sqrt(Xi1*Zeta)*tanh(l*sqrt(Xi1/Zeta)), the Zero_Infinite_Zero value. This holds where
        ''' the product of the two separate roots equals the root of the product.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Normal_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return Complex.Sqrt(za) * Complex.Sqrt(zb) * zp / (Complex.Sqrt(za * zb) + zp * Complex.Coth(l * Complex.Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' With ZA Infinite and ZB Zero, no terminal value is read; only Xi1, Zeta and l remain, in
        ''' a tanh form.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Infinite_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return (Complex.Sqrt(za)) * (Complex.Sqrt(zb)) * (Complex.Tanh(l * Complex.Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' Only ZB (zq) remains as a load. When zq equals sqrt(Xi1*Zeta), numerator and denominator
        ''' share the factor cosh+sinh, and the result reduces to sqrt(Xi1)*sqrt(Zeta).
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Infinite_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return Complex.Sqrt(za) * Complex.Sqrt(zb) * (zq * CoshX(l * Complex.Sqrt(za / zb)) + Complex.Sqrt(za * zb) * SinhX(l * Complex.Sqrt(za / zb))) /
                   (Complex.Sqrt(za * zb) * CoshX(l * Complex.Sqrt(za / zb)) + zq * SinhX(l * Complex.Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' With both terminals Infinite, only Xi1, Zeta and l remain, and coth takes the place of
        ''' the tanh used when ZB is Zero.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Infinite_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return (Complex.Sqrt(za)) * (Complex.Sqrt(zb)) * Complex.Coth(l * Complex.Sqrt(za / zb))
        End Function

        ''' <summary>
        ''' Mirrors Zero_Normal_Zero with ZB Infinite instead of Zero, so tanh replaces coth in the
        ''' denominator.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Zero_Normal_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return Complex.Sqrt(za) * Complex.Sqrt(zb) * zp / (Complex.Sqrt(za * zb) + zp * Complex.Tanh(l * Complex.Sqrt(za / zb)))
        End Function

        ''' <summary>
        ''' A Zero ZA removes zp from the expression, leaving ZB (zq) as the only load. The argument
        ''' is l*sqrt((Xi1+Xi2)/Zeta), as in the full expression.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Zero_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return zc * (l * za * Complex.Sqrt((za + zc)) * (Complex.Sqrt(zb * (za + zc))) * zq * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (Complex.Sqrt(zb) * (l * za * (Complex.Sqrt(zb)) * (za + zc) ^ 1.5 + zc * (Complex.Sqrt(zb * (za + zc))) * zq)) * SinhX(l * Complex.Sqrt((za + zc) / zb))) /
                   ((za + zc) ^ 1.5 * ((Complex.Sqrt(zb * (za + zc))) * zq * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (zb) * (za + zc) * SinhX(l * Complex.Sqrt((za + zc) / zb))))
        End Function

        ''' <summary>
        ''' With both terminals Zero, only the w1 term of CalculateImpedanceFull remains. Example:
        ''' Xi1 = 2, Xi2 = 2, l = 3 gives 3*2*2/4 = 3.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Zero_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return l * za * zc / (za + zc)
        End Function

        ''' <summary>
        ''' Equals w1 plus Xi2 squared times sqrt(Zeta)*tanh(beta)/(Xi1+Xi2)^1.5, written with zc
        ''' factored out.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Zero_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return zc * (l * za / (za + zc) + (Complex.Sqrt(zb)) * zc * Complex.Tanh(l * Complex.Sqrt((za + zc) / zb)) / (za + zc) ^ 1.5)
        End Function

        ''' <summary>
        ''' Mirrors Normal_Zero_Normal with Xi1 and Xi2 swapped and zp in place of zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Normal_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return za * (l * zc * Complex.Sqrt((za + zc)) * (Complex.Sqrt(zb * (za + zc))) * zp * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (Complex.Sqrt(zb) * (l * (Complex.Sqrt(zb)) * zc * (za + zc) ^ 1.5 + za * (Complex.Sqrt(zb * (za + zc))) * zp)) * SinhX(l * Complex.Sqrt((za + zc) / zb))) /
                   ((za + zc) ^ 1.5 * ((Complex.Sqrt(zb * (za + zc))) * zp * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (zb) * (za + zc) * SinhX(l * Complex.Sqrt((za + zc) / zb))))
        End Function

        ''' <summary>
        ''' Mirrors Normal_Zero_Infinite with Xi1 and Xi2 swapped: w1 plus Xi1 squared times
        ''' sqrt(Zeta)*tanh(beta)/(Xi1+Xi2)^1.5.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Infinite_Zero(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return (za) * (l * zc / (za + zc) + za * (Complex.Sqrt(zb)) * (Complex.Tanh(l * Complex.Sqrt((za + zc) / zb))) / (za + zc) ^ 1.5)
        End Function

        ''' <summary>
        ''' An Infinite ZA drops zp, leaving ZB (zq) in both the cosh and sinh terms of numerator
        ''' and denominator.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Infinite_Normal(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return ((2 * za * (Complex.Sqrt(zb)) * zc * zq + (l * za * zc * (Complex.Sqrt((za + zc))) * (Complex.Sqrt(zb * (za + zc))) + (Complex.Sqrt(zb)) * (za ^ 2 + zc ^ 2) * zq) * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (za) * (za * (Complex.Sqrt(zb)) * (Complex.Sqrt(zb * (za + zc))) + l * zc * (Complex.Sqrt((za + zc))) * zq) * SinhX(l * Complex.Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * ((Complex.Sqrt(zb * (za + zc))) * CoshX(l * Complex.Sqrt((za + zc) / zb)) + zq * SinhX(l * Complex.Sqrt((za + zc) / zb)))))
        End Function

        ''' <summary>
        ''' Limit of the full expression as both terminals grow. The ratio becomes ((Xi1²+Xi2²)*cosh
        ''' + 2*Xi1*Xi2)/sinh, written here as a coth term plus a 1/sinh term.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Infinite_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return l * za * zc / (za + zc) + (Complex.Sqrt(zb)) * ((za ^ 2 + zc ^ 2) * Complex.Coth(l * Complex.Sqrt((za + zc) / zb)) + 2 * za * zc / SinhX(l * Complex.Sqrt((za + zc) / zb))) / (za + zc) ^ 1.5
        End Function

        ''' <summary>
        ''' Mirrors Normal_Infinite_Normal with Xi1 and Xi2 swapped and zp in place of zq.
        ''' </summary>
        Private Shared Function Calculate_pXi2_pZA_pZB_Normal_Normal_Infinite(zp As Complex, za As Complex, zb As Complex, zc As Complex, zq As Complex, l As Double) As Complex
            Return ((2 * za * (Complex.Sqrt(zb)) * zc * zp + (l * za * zc * (Complex.Sqrt((za + zc))) * (Complex.Sqrt(zb * (za + zc))) + (Complex.Sqrt(zb)) * (za ^ 2 + zc ^ 2) * zp) * CoshX(l * Complex.Sqrt((za + zc) / zb)) + (zc) * ((Complex.Sqrt(zb)) * zc * (Complex.Sqrt(zb * (za + zc))) + l * za * (Complex.Sqrt((za + zc))) * zp) * SinhX(l * Complex.Sqrt((za + zc) / zb))) / ((za + zc) ^ 1.5 * ((Complex.Sqrt(zb * (za + zc))) * CoshX(l * Complex.Sqrt((za + zc) / zb)) + zp * SinhX(l * Complex.Sqrt((za + zc) / zb)))))
        End Function

#End Region 'MemberMethods
    End Class
End Namespace
