' Computes the impedance of a configurable transmission line built from five subchains and one
' trailing length parameter: an end element on each side (pZA, pZB), two rail elements (pXi1,
' pXi2) and a distributed cross element (pZeta). CalculateImpedance reads each subchain's values
' from the shared Params array in the order A, xi1, zeta, xi2, B, and then reads the length. It
' picks a closed-form expression from the Zero, Normal or Infinite status of each subchain. The
' Boolean passed to the constructor only changes TypeArgument, and CreateCloneObject carries it
' into every copy.
Imports quasaNia.telnoVan
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
    ''' <summary>
    ''' Implementation of the generalized transmission-line-model (TLM) of Esmanski and Bisquert.
    ''' This class is used to represent variations of the standard models,
    ''' eg. TLMg, TLMgb, TLMg_ZType...
    ''' </summary>
    Public Class GeneralizedTLM_ZType
        Inherits GeneralizedTLMBase

        ''' <summary>
        ''' Identifier returned by UniqueID; it differs from the constants used by TLMeb and TLMenb.
        ''' </summary>
        Public Const UniqueIDField As Int64 = 296365911
        ''' <summary>
        ''' Set once in the constructor and read only by TypeArgument and CreateCloneObject.
        ''' </summary>
        Private ReadOnly didContainZField As Boolean

        ''' <summary>
        ''' The subchains go to the base in the same order that CalculateImpedance later consumes
        ''' their parameters.
        ''' </summary>
        Public Sub New(ByVal pZA As TLMSubchain, ByVal pXi1 As TLMSubchain, ByVal pZeta As TLMSubchain,
                       ByVal pXi2 As TLMSubchain, ByVal pZB As TLMSubchain, ByVal hadZField As Boolean)
            MyBase.New(pZA, pXi1, pZeta, pXi2, pZB)
            Me.didContainZField = hadZField
        End Sub

        Public Overrides ReadOnly Property UniqueID As Int64
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A customizable transmission-line-model"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "See Eq. 16 in Bisquert, Phys. Chem. Chem. Phys. (2000), 2, 4185-4192."
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "GeneralizedTLM_Z"
            End Get
        End Property

        Protected Overrides ReadOnly Property TypeArgument As String
            Get
                ' Returns "Z" only when the instance was built with hadZField True.
                If Me.didContainZField Then
                    Return "Z"
                Else
                    Return String.Empty
                End If
            End Get
        End Property

        ''' <summary>
        ''' Creates a new generic TLM object.
        ''' </summary>
        ''' <param name="pZA">Initializing the elements Za, Zb, xi1, xi2, zeta by given parameter strings.
        ''' </param>
        Protected Overrides Function CreateCloneObject(ByVal pZA As TLMSubchain, ByVal pXi1 As TLMSubchain,
                                                       ByVal pZeta As TLMSubchain, ByVal pXi2 As TLMSubchain,
                                                       ByVal pZB As TLMSubchain) As GeneralizedTLMBase
            ' Passing the flag on keeps a copy's TypeArgument the same as the original's.
            Return New GeneralizedTLM_ZType(pZA, pXi1, pZeta, pXi2, pZB, Me.didContainZField)
        End Function

        Protected Overloads Overrides Function CalculateImpedance(ByVal f As Double,
         ByVal Params() As Double, ByVal pIndex As Integer) As Complex
            ' These early exits run before any parameter is read: with both ends Infinite, any
            ' Infinite rail or an Infinite cross element yields ComplexInfinity.
            If (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite) Then
                If (pXi1.Status = ParamStatus.Infinite OrElse
                    pXi2.Status = ParamStatus.Infinite OrElse
                    pZeta.Status = ParamStatus.Infinite) Then Return Complex.ComplexInfinity
            End If
            ' A Zero A-end with a Zero xi2 rail, or a Zero B-end with a Zero xi1 rail, makes the
            ' whole element return 0.
            If ((pZA.Status = ParamStatus.Zero AndAlso pXi2.Status = ParamStatus.Zero) OrElse
                (pZB.Status = ParamStatus.Zero AndAlso pXi1.Status = ParamStatus.Zero)) Then
                Return 0
            End If

            ' The counts are taken up front so that pIndex can be moved past each subchain's slice
            ' of Params.
            Dim Za_count As Integer = pZA.GetParameterCount
            Dim Xi1_count As Integer = pXi1.GetParameterCount
            Dim Zeta_count As Integer = pZeta.GetParameterCount
            Dim Xi2_count As Integer = pXi2.GetParameterCount
            Dim Zb_count As Integer = pZB.GetParameterCount

            ' Example: counts 1,1,2,1,1 with pIndex 10 give za from 10, xi1 from 11, zeta from
            ' 12–13, xi2 from 14, zb from 15 and p_z from 16; pIndex is ByVal, so the caller's
            ' index is unchanged.
            Dim za = pZA.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + Za_count

            Dim xi1 = pXi1.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + Xi1_count

            Dim z_zeta = pZeta.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + Zeta_count

            Dim xi2 = pXi2.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + Xi2_count

            Dim z_zb = pZB.GetImpedance(f, Params, pIndex)
            pIndex = pIndex + Zb_count

            ' The length sits right after the last subchain, so Params needs the summed counts
            ' plus one more entry after the starting index.
            Dim p_z As Double = Params(pIndex)
            ' lam is the square root of the cross impedance over the summed rails, and l = p_z/lam
            ' is the argument given to Coth and Cosh in the branches below.
            Dim lam = Complex.Sqrt(z_zeta / (xi1 + xi2))
            Dim l = p_z / lam

            ' An Infinite xi1 rail reduces the line to p_z times xi2 plus za, unless za or xi2 is
            ' also Infinite.
            If (pXi1.Status = ParamStatus.Infinite) Then
                'direct solution
                If (pZA.Status = ParamStatus.Infinite OrElse pXi2.Status = ParamStatus.Infinite) Then Return Complex.ComplexInfinity
                Return p_z * xi2 + za

            ElseIf (pXi2.Status = ParamStatus.Normal) Then
                'direct solution
                If (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal) Then
                    ' A-end open, B-end finite: a = Coth(l) and c = Cosh(l), and zb appears in the
                    ' second term and in the shared denominator a*lam*xs + zb.
                    Dim xs As Complex = xi1 + xi2
                    Dim a As Complex = Complex.Coth(l)
                    Dim c As Complex = Complex.Cosh(l)
                    Dim ret As Complex = a * lam * xi1 * (lam * xi1 / a + p_z * xi2) / (a * lam * xs + z_zb) +
                                         a * z_zb * ((2 * lam / c + p_z / a) * xi1 * xi2 + lam * (xi1 * xi1 + xi2 * xi2)) / (xs * (a * lam * xs + z_zb))
                    Return ret

                ElseIf (pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite) Then
                    ' Mirror of the previous case with the ends swapped: za replaces zb, and xi1
                    ' and xi2 trade places in the first term.
                    Dim xs As Complex = xi1 + xi2
                    Dim a As Complex = Complex.Coth(l)
                    Dim c As Complex = Complex.Cosh(l)
                    Dim ret As Complex = a * lam * xi2 * (p_z * xi1 + lam * xi2 / a) / (a * lam * xs + za) +
                                         a * za * ((2 * lam / c + p_z / a) * xi1 * xi2 + lam * (xi1 * xi1 + xi2 * xi2)) / (xs * (a * lam * xs + za))
                    Return ret

                ElseIf (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite) Then
                    ' Both ends Infinite: this is the same expression that TLMeb.Impedance
                    ' evaluates, with xi1 as R_ion, xi2 as R_elec, p_z as L and z_zeta as the CPE
                    ' impedance.
                    Dim a As Complex = Complex.Coth(l)
                    Dim c As Complex = Complex.Cosh(l)
                    Return a *
                           (lam * xi1 * xi1 + 2 * lam * xi1 * xi2 / c + p_z * xi1 * xi2 / a + lam * xi2 * xi2) /
                           (xi1 + xi2)

                ElseIf (pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal) Then
                    ' A-end Zero, B-end finite: the sum of one term scaled by the rail product
                    ' xi1*xi2 and one term carrying zb.
                    Dim a As Complex = Complex.Coth(l)
                    Dim xs As Complex = xi1 + xi2
                    Dim z = p_z * lam * xi1 * xi2 / (a * (lam * xs / a + z_zb))
                    Dim z2 = a * xi2 * z_zb * (p_z * xi1 + lam * xi2 / a) / (xs * (lam * xs + a * z_zb))
                    Return z + z2

                ElseIf pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero Then
                    'direct solution
                    Dim a As Complex = Complex.Coth(l)
                    Dim xs As Complex = xi1 + xi2
                    ' A-end finite, B-end Zero: the mirror of the A-Zero case, with za in place of
                    ' zb and xi1 leading the second term.
                    Dim r As Complex = p_z * lam * xi1 * xi2 / (a * (lam * xs / a + za))
                    Dim r2 As Complex = a * xi1 * za * (lam * xi1 / a + p_z * xi2) / (xs * (lam * xs + a * za))
                    Return r + r2
                ElseIf pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero Then
                    'direct solution
                    Return p_z * xi1 * xi2 / (xi1 + xi2)
                ElseIf pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite Then
                    'direct solution
                    Dim a As Complex = Complex.Coth(l)
                    ' A-end Zero, B-end Infinite: neither za nor zb appears; the result is xi2's
                    ' share of p_z*xi1 plus the lam/a term.
                    Return xi2 * (p_z * xi1 + xi2 * lam / a) / (xi1 + xi2)
                ElseIf pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero Then
                    'direct solution
                    Dim a As Complex = Complex.Coth(l)
                    Dim xs As Complex = xi1 + xi2
                    Dim r11 As Complex = lam * lam * xi1 * xi1 / a + p_z * lam * xi1 * xi2
                    ' A-end Infinite, B-end Zero: the numerator r11 is divided by lam times the
                    ' rail sum.
                    Return (r11) / (lam * xs)
                Else
                    'direct solution
                    Dim xs As Complex = xi1 + xi2
                    ' Both ends finite: four terms share zDenom = lam*xs + za*zb/(lam*xs) +
                    ' Coth(l)*(za+zb); zz1 depends on neither end, zz2 on za, zz3 on zb and zz4 on
                    ' their product q.
                    Dim r As Complex = lam * xs
                    Dim p As Complex = xi1 * xi2
                    Dim q As Complex = za * z_zb
                    Dim a1 As Complex = Complex.Coth(l)
                    Dim c As Complex = Complex.Cosh(l)
                    Dim zDenom As Complex = r + q / r + a1 * (za + z_zb)
                    Dim zz1 As Complex = p_z * lam * p / zDenom
                    Dim zz2 As Complex = a1 * xi1 * za * (lam * xi1 / a1 + p_z * xi2) / (xs * zDenom)
                    Dim zz3 As Complex = a1 * xi2 * (p_z * xi1 + lam * xi2 / a1) * z_zb / (xs * zDenom)
                    Dim zz4 As Complex = a1 * q * (xi1 * xi1 + xi2 * xi2 + 2 * p / c + p_z * p / (a1 * lam)) / (xs * xs * zDenom)
                    Return zz1 + zz2 + zz3 + zz4
                End If

            ElseIf (pXi2.Status = ParamStatus.Zero) Then
                'direct solution
                If (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal) Then
                    'direct solution
                    If (pXi1.Status = ParamStatus.Zero) Then
                        ' With both rails Zero these branches do not use lam; they take z_zeta/p_z
                        ' in parallel with the finite end. For example, zb = 10 and z_zeta/p_z =
                        ' 10 give 1/(0.1+0.1) = 5.
                        Dim lam_zeta = z_zeta / p_z
                        Return 1 / (1 / z_zb + 1 / lam_zeta)
                    End If
                    Dim a As Complex = Complex.Coth(l)
                    Dim n As Complex = lam * lam * xi1 * xi1 / (a * (lam * xi1 + z_zb / a))
                    Dim n2 As Complex = a * lam * xi1 * xi1 * z_zb / (a * lam * xi1 * xi1 + xi1 * z_zb)
                    Return n + n2
                ElseIf pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite Then
                    'direct solution
                    If (pXi1.Status = ParamStatus.Zero) Then
                        ' The same parallel rule, with za as the finite end.
                        Dim lam_zeta = z_zeta / p_z
                        Return 1 / (1 / za + 1 / lam_zeta)
                    End If
                    Dim a As Complex = Complex.Coth(l)
                    Return a * lam * xi1 * xi1 * za / (a * lam * xi1 * xi1 + xi1 * za)
                ElseIf pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite Then
                    'direct solution
                    If (pXi1.Status = ParamStatus.Zero) Then
                        ' Both ends Infinite and both rails Zero: only the cross element divided
                        ' by the length remains.
                        Return z_zeta / p_z
                    End If
                    Dim a As Complex = Complex.Coth(l)
                    ' Both ends Infinite with only xi1 nonzero: Coth(l)*lam*xi1.
                    Return a * lam * xi1
                ElseIf pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal Then
                    'direct solution
                    Return 0
                ElseIf pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero Then
                    'direct solution
                    If (pXi1.Status = ParamStatus.Zero) Then Return 0
                    Dim a As Complex = Complex.Coth(l)
                    Return lam * xi1 * za / (a * (lam * xi1 / a + za))
                ElseIf pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero Then
                    'direct solution
                    Return 0
                ElseIf pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite Then
                    'direct solution
                    Return 0
                ElseIf pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero Then
                    'direct solution
                    If (pXi1.Status = ParamStatus.Zero) Then Return 0
                    Dim a As Complex = Complex.Coth(l)
                    Return lam * xi1 / a
                ElseIf pXi1.Status = ParamStatus.Zero Then
                    'direct solution
                    Dim lam_zeta = z_zeta / p_z
                    ' Both ends finite and both rails Zero: za, zb and z_zeta/p_z combine in
                    ' parallel.
                    Return 1 / (1 / za + 1 / z_zb + 1 / lam_zeta)
                Else
                    'direct solution
                    Dim a As Complex = Complex.Coth(l)
                    ' Both ends finite with xi1 nonzero: two terms built on the denominator
                    ' pattern lam*xi1 + za*zb/(lam*xi1) + a*(za+zb).
                    Dim z1 As Complex = lam * xi1 * za / (a * (lam * xi1 / a + za * z_zb / (a * lam * xi1) + za + z_zb))
                    Dim z2 As Complex = a * za * z_zb / (lam * xi1 + za * z_zb / (lam * xi1) + a * (za + z_zb))
                    Return z1 + z2
                End If

            ElseIf (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Normal) Then
                ' For xi2 statuses other than Normal or Zero, za never appears. With the listed
                ' A-end statuses, an Infinite B-end gives ComplexInfinity, a Zero B-end gives
                ' p_z*xi1, and otherwise zb is added to p_z*xi1.
                Return p_z * xi1 + z_zb
            ElseIf (pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Infinite) Then
                Return Complex.ComplexInfinity
            ElseIf (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Infinite) Then
                Return Complex.ComplexInfinity

            ElseIf (pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Normal) Then
                Return p_z * xi1 + z_zb

            ElseIf (pZA.Status = ParamStatus.Normal AndAlso pZB.Status = ParamStatus.Zero) Then
                Return p_z * xi1

            ElseIf (pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Zero) Then
                Return p_z * xi1
            ElseIf (pZA.Status = ParamStatus.Zero AndAlso pZB.Status = ParamStatus.Infinite) Then
                Return Complex.ComplexInfinity
            ElseIf (pZA.Status = ParamStatus.Infinite AndAlso pZB.Status = ParamStatus.Zero) Then
                Return p_z * xi1
            Else : Return p_z * xi1 + z_zb
            End If
        End Function

    End Class
End Namespace
