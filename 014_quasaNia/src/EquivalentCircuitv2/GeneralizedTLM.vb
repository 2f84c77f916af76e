' Computes the impedance of a transmission-line element built from five replaceable branches, ZA,
' Xi1, Zeta, Xi2 and ZB. Each branch is held as a TLMSubchain, which is either a parsed sub-chain,
' a forced zero or a forced infinity. The flat parameter array is laid out branch by branch in
' that order and ends with one extra value, the line length, which the standard fixed states mark
' as fixed. CalculateImpedance first screens out degenerate status combinations, then reads each
' branch impedance while advancing pIndex, derives gamma from Zeta and Xi1 + Xi2, and picks a
' closed-form expression from the statuses of Xi1, Xi2, ZA and ZB. Names, defaults, limits and the
' abbreviation are assembled from the branches in the same order, so their indices line up with
' the values CalculateImpedance reads.
Imports quasaNia.telnoVan

Namespace EquivalentCircuitv2

    Public Class GeneralizedTLM
        Inherits CircuitElement

        Public Const UniqueIDField As Long = 296365911

        ''' <summary>
        ''' Each branch starts Normal with no chain, so until SetFromString is called it counts zero
        ''' parameters, yields empty name and value lists and shows as "/" in the abbreviation.
        ''' </summary>
        Public Sub New()

            pZA = New TLMSubchain() With {.Name = "ZA", .Status = ParamStatus.Normal}
            pXi1 = New TLMSubchain() With {.Name = "Xi1", .Status = ParamStatus.Normal}
            pZeta = New TLMSubchain() With {.Name = "Zeta", .Status = ParamStatus.Normal}
            pXi2 = New TLMSubchain() With {.Name = "Xi2", .Status = ParamStatus.Normal}
            pZB = New TLMSubchain() With {.Name = "ZB", .Status = ParamStatus.Normal}

        End Sub
        ''' <summary>
        ''' Zero and Infinite replace a branch with a fixed impedance of 0 or 1e50 and remove its
        ''' parameters from the parameter array; only Normal consults the sub-chain.
        ''' </summary>
        Public Enum ParamStatus
            Normal = 0
            Zero = 1
            Infinite = 2
        End Enum

        ''' <summary>
        ''' One branch of the line, pairing an optional sub-chain with a status; per-branch queries
        ''' are forwarded to the sub-chain only when the status is Normal, and otherwise they return
        ''' fixed values or empty results.
        ''' </summary>
        Public Class TLMSubchain
            Private _SubChain As Chain
            Public Property SubChain As Chain
                Get
                    Return _SubChain
                End Get
                Set(value As Chain)
                    _SubChain = value
                End Set
            End Property

            Private _Status As ParamStatus
            Public Property Status As ParamStatus
                Get
                    Return _Status
                End Get
                Set(value As ParamStatus)
                    _Status = value
                End Set
            End Property

            ''' <summary>
            ''' Used as the prefix that GetParameterNames puts before each element parameter name.
            ''' </summary>
            Private _Name As String
            Public Property Name As String
                Get
                    Return _Name
                End Get
                Set(value As String)
                    _Name = value
                End Set
            End Property

            ''' <summary>
            ''' Produces the token used in the abbreviation. "inf" and "0" match the strings
            ''' SetFromString turns back into Infinite and Zero. "/" marks a branch with no chain at
            ''' all, and that check comes before the status.
            ''' </summary>
            Public Function GetRepresentation() As String
                If Me.SubChain Is Nothing Then Return "/"
                Select Case Me.Status
                    Case ParamStatus.Normal
                        Return Me.SubChain.ToString
                    Case ParamStatus.Infinite
                        Return "inf"
                    Case Else
                        Return "0"
                End Select
            End Function

            ''' <summary>
            ''' Reads its sub-chain's parameters starting at pIndex, and the caller must advance
            ''' pIndex by GetParameterCount afterwards. Infinite is represented by the large finite
            ''' value 1e50 + 0i rather than a special infinity, so it can enter sums and ratios like
            ''' any other value.
            ''' </summary>
            Public Function GetImpedance(f As Double, parameters As Double(), pIndex As Integer) As ComplexNumbers.Complex
                Select Case Me.Status
                    Case ParamStatus.Normal
                        Return Me.SubChain.Impedance(f, parameters, pIndex)
                    Case ParamStatus.Infinite
                        Return New ComplexNumbers.Complex(1.0E+50, 0)
                    Case Else
                        Return New ComplexNumbers.Complex(0, 0)
                End Select
            End Function

            ''' <summary>
            ''' Zero and Infinite branches, and Normal branches without a chain, take up no slots in
            ''' the parameter array; this count drives the pIndex advances in CalculateImpedance and
            ''' the total in ParameterCount.
            ''' </summary>
            Public Function GetParameterCount() As Integer
                Select Case Me.Status
                    Case ParamStatus.Normal
                        If Me.SubChain Is Nothing Then Return 0
                        Return Me.SubChain.GetParameterValues().Count
                    Case Else
                        Return 0
                End Select
            End Function

            Public Function GetParameterNames() As IEnumerable(Of String)
                Select Case Me.Status
                    Case ParamStatus.Normal
                        If Me.SubChain Is Nothing Then Return New List(Of String)
                        ' Flattens the parameter names of all elements in the sub-chain, prefixing
                        ' each with the branch name and a space. For example, a parameter "R" in
                        ' branch Xi1 becomes "Xi1 R", so the same name in two branches stays
                        ' distinguishable.
                        Return Me.SubChain.GetAllElements.SelectMany(Function(ele) ele.ParameterNames, Function(ele, name) Me.Name + " " + name)
                    Case Else
                        Return New List(Of String)
                End Select
            End Function

            Public Function GetStandardParameterValues() As IEnumerable(Of Double)
                Select Case Me.Status
                    Case ParamStatus.Normal
                        If Me.SubChain Is Nothing Then Return New List(Of Double)
                        ' Flattened over the same element order as GetParameterNames; the result
                        ' selector discards the element and keeps only each value.
                        Return Me.SubChain.GetAllElements.SelectMany(Function(ele) ele.StandardParameterValues, Function(ele, value) value)
                    Case Else
                        Return New List(Of Double)
                End Select
            End Function

            Public Function GetStandardParameterLowerLimits() As IEnumerable(Of Double)
                Select Case Me.Status
                    Case ParamStatus.Normal
                        If Me.SubChain Is Nothing Then Return New List(Of Double)
                        Return Me.SubChain.GetAllElements.SelectMany(Function(ele) ele.StandardParameterLowerLimits, Function(ele, value) value)
                    Case Else
                        Return New List(Of Double)
                End Select
            End Function

            Public Function GetStandardParameterUpperLimits() As IEnumerable(Of Double)
                Select Case Me.Status
                    Case ParamStatus.Normal
                        If Me.SubChain Is Nothing Then Return New List(Of Double)
                        Return Me.SubChain.GetAllElements.SelectMany(Function(ele) ele.StandardParameterUpperLimits, Function(ele, value) value)
                    Case Else
                        Return New List(Of Double)
                End Select
            End Function

            ''' <summary>
            ''' Returns Nothing for non-Normal or chainless branches, and the outer GetTightLimits
            ''' skips those, consistent with their zero parameter count.
            ''' </summary>
            Public Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
                Select Case Me.Status
                    Case ParamStatus.Normal
                        If Me.SubChain Is Nothing Then Return Nothing
                        Return Me.SubChain.GetTightLimits(Spectrum)
                    Case Else
                        Return Nothing
                End Select
            End Function

            ''' <summary>
            ''' Parses one branch from its text form. "inf" and "0" still build a chain from "R", so
            ''' SubChain is not Nothing and GetRepresentation prints the status token rather than
            ''' "/". Because their status is not Normal, that chain's parameters are never counted
            ''' or read, and these two cases always return True.
            ''' </summary>
            Public Function SetFromString(s As String, prov As clsChainProvider) As Boolean
                If s = "inf" Then
                    Me.SubChain = prov.ChainFromString("R")
                    Me.Status = ParamStatus.Infinite
                ElseIf s = "0" Then
                    Me.SubChain = prov.ChainFromString("R")
                    Me.Status = ParamStatus.Zero
                Else
                    ' Any other string makes the branch Normal. False means the
                    ' provider could not build a chain from s.
                    Me.SubChain = prov.ChainFromString(s)
                    Me.Status = ParamStatus.Normal
                    Return Not Me.SubChain Is Nothing
                End If
                Return True

            End Function
        End Class

        Public pZA As TLMSubchain
        Public pXi1 As TLMSubchain
        Public pZeta As TLMSubchain
        Public pXi2 As TLMSubchain
        Public pZB As TLMSubchain


        ''' <summary>
        ''' Reads the branch impedances from Params starting at pIndex, in the order ZA, Xi1, Zeta,
        ''' Xi2, ZB, then takes the line length from the slot right after them. Infinite branches
        ''' enter the shared sums with their 1e50 value, while the dispatch below selects the
        ''' expression written for that limit.
        ''' </summary>
        Private Function CalculateImpedance(f As Double, Params As Double(), ByVal pIndex As Integer) As ComplexNumbers.Complex

            ' An open circuit at both ends combined with any open distributed branch leaves no
            ' finite path, so infinity is returned before any parameter is read.
            If Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                If Me.pXi1.Status = ParamStatus.Infinite OrElse Me.pXi2.Status = ParamStatus.Infinite OrElse Me.pZeta.Status = ParamStatus.Infinite Then
                    Return ComplexNumbers.Complex.ComplexInfinity
                End If
            End If

            ' A zero ZA together with a zero Xi2, or a zero ZB with a zero Xi1, makes the whole
            ' element 0; this return also skips reading any parameters, including the length.
            If (Me.pZA.Status = ParamStatus.Zero AndAlso Me.pXi2.Status = ParamStatus.Zero) OrElse (Me.pZB.Status = ParamStatus.Zero AndAlso Me.pXi1.Status = ParamStatus.Zero) Then
                Return New ComplexNumbers.Complex(0, 0)
            End If

            Dim ZA_Param_Count As Integer = Me.pZA.GetParameterCount
            Dim Xi1_Param_Count As Integer = Me.pXi1.GetParameterCount
            Dim Zeta_Param_Count As Integer = Me.pZeta.GetParameterCount
            Dim Xi2_Param_Count As Integer = Me.pXi2.GetParameterCount
            Dim ZB_Param_Count As Integer = Me.pZB.GetParameterCount


            ' For example, if pIndex starts at 10 and the counts are ZA 1, Xi1 2, Zeta 1, Xi2 0
            ' and ZB 1, the branches read from slots 10, 11, 13, 14 and 14, Xi2 reads nothing, and
            ' Length comes from slot 15. Each advance must follow its call in this order, or later
            ' branches read the wrong slots.
            Dim ZA As ComplexNumbers.Complex = Me.pZA.GetImpedance(f, Params, pIndex)
            pIndex += ZA_Param_Count
            Dim Xi1 As ComplexNumbers.Complex = Me.pXi1.GetImpedance(f, Params, pIndex)
            pIndex += Xi1_Param_Count
            Dim Zeta As ComplexNumbers.Complex = Me.pZeta.GetImpedance(f, Params, pIndex)
            pIndex += Zeta_Param_Count
            Dim Xi2 As ComplexNumbers.Complex = Me.pXi2.GetImpedance(f, Params, pIndex)
            pIndex += Xi2_Param_Count
            Dim ZB As ComplexNumbers.Complex = Me.pZB.GetImpedance(f, Params, pIndex)
            pIndex += ZB_Param_Count
            ' The length is the last entry of this element's block, matching the "L" appended in
            ' StandardParameterNames and the True at the end of StandardParameterFixedStates.
            Dim Length As Double = Params(pIndex)

            ' gamma = sqrt(Zeta / (Xi1 + Xi2)) is computed for every case, even where the chosen
            ' expression does not use it. L_gamma is Length divided by gamma and is the argument
            ' passed to Coth and Cosh below.
            Dim gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Sqrt(Zeta / (Xi1 + Xi2))
            Dim L_gamma As ComplexNumbers.Complex = Length / gamma

            ' Dispatch first checks whether Xi1 is Infinite, then whether Xi2 is Normal, Zero or
            ' Infinite, and within each of those the ZA/ZB status pairs. With Xi1 open, the result
            ' is Length * Xi2 + ZA unless ZA or Xi2 is also open. For example, Length 2, Xi2 3 and
            ' ZA 1 give 7.
            If Me.pXi1.Status = ParamStatus.Infinite Then
                If Me.pZA.Status = ParamStatus.Infinite OrElse Me.pXi2.Status = ParamStatus.Infinite Then
                    Return ComplexNumbers.Complex.ComplexInfinity
                Else
                    Return Length * Xi2 + ZA
                End If
            ElseIf Me.pXi2.Status = ParamStatus.Normal Then
                ' With ZA open, no ZA term appears, and the expression is built from ZB, Xi1, Xi2,
                ' gamma and the two hyperbolic values alone.
                If Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Normal Then
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim sL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Cosh(L_gamma)

                    Dim part1_1 As ComplexNumbers.Complex = cL_gamma * gamma * Xi1 * (gamma * Xi1 / cL_gamma + Length * Xi2)
                    Dim part1_2 As ComplexNumbers.Complex = cL_gamma * gamma * Xi12 + ZB
                    Dim part1 As ComplexNumbers.Complex = part1_1 / part1_2

                    Dim part2_1 As ComplexNumbers.Complex = cL_gamma * ZB * ((2 * gamma / sL_gamma + Length / cL_gamma) * Xi1 * Xi2 + gamma * (Xi1 * Xi1 + Xi2 * Xi2))
                    Dim part2_2 As ComplexNumbers.Complex = Xi12 * (cL_gamma * gamma * Xi12 + ZB)
                    Dim part2 As ComplexNumbers.Complex = part2_1 / part2_2

                    Return part1 + part2
                ElseIf Me.pZA.Status = ParamStatus.Normal AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim sL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Cosh(L_gamma)

                    Dim part1_1 As ComplexNumbers.Complex = cL_gamma * gamma * Xi2 * (Length * Xi1 + gamma * Xi2 / cL_gamma)
                    Dim part1_2 As ComplexNumbers.Complex = cL_gamma * gamma * Xi12 + ZA
                    Dim part1 As ComplexNumbers.Complex = part1_1 / part1_2

                    Dim part2_1 As ComplexNumbers.Complex = cL_gamma * ZA * ((2 * gamma / sL_gamma + Length / cL_gamma) * Xi1 * Xi2 + gamma * (Xi1 * Xi1 + Xi2 * Xi2))
                    Dim part2_2 As ComplexNumbers.Complex = Xi12 * (cL_gamma * gamma * Xi12 + ZA)
                    Dim part2 As ComplexNumbers.Complex = part2_1 / part2_2

                    Return part1 + part2
                ElseIf Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim sL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Cosh(L_gamma)

                    Dim part1_1 As ComplexNumbers.Complex = gamma * Xi1 * Xi1
                    Dim part1_2 As ComplexNumbers.Complex = 2 * gamma * Xi1 * Xi2 / sL_gamma
                    Dim part1_3 As ComplexNumbers.Complex = Length * Xi1 * Xi2 / cL_gamma
                    Dim part1_4 As ComplexNumbers.Complex = gamma * Xi2 * Xi2

                    Dim part1 As ComplexNumbers.Complex = cL_gamma * (part1_1 + part1_2 + part1_3 + part1_4) / (Xi1 + Xi2)

                    Return part1
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Normal Then
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2


                    Dim part1_1 As ComplexNumbers.Complex = Length * gamma * Xi1 * Xi2
                    Dim part1_2 As ComplexNumbers.Complex = cL_gamma * (gamma * Xi12 / cL_gamma + ZB)
                    Dim part1 As ComplexNumbers.Complex = part1_1 / part1_2

                    Dim part2_1 As ComplexNumbers.Complex = cL_gamma * Xi2 * ZB * (Length * Xi1 + gamma * Xi2 / cL_gamma)
                    Dim part2_2 As ComplexNumbers.Complex = Xi12 * (gamma * Xi12 + cL_gamma * ZB)
                    Dim part2 As ComplexNumbers.Complex = part2_1 / part2_2

                    Return part1 + part2
                ElseIf Me.pZA.Status = ParamStatus.Normal AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2

                    Dim part1_1 As ComplexNumbers.Complex = Length * gamma * Xi1 * Xi2
                    Dim part1_2 As ComplexNumbers.Complex = cL_gamma * (gamma * Xi12 / cL_gamma + ZA)
                    Dim part1 As ComplexNumbers.Complex = part1_1 / part1_2

                    Dim part2_1 As ComplexNumbers.Complex = cL_gamma * Xi1 * ZA * (gamma * Xi1 / cL_gamma + Length * Xi2)
                    Dim part2_2 As ComplexNumbers.Complex = Xi12 * (gamma * Xi12 + cL_gamma * ZA)
                    Dim part2 As ComplexNumbers.Complex = part2_1 / part2_2

                    Return part1 + part2
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    ' With both ends shorted, the result is Length times the parallel combination
                    ' of Xi1 and Xi2; for example, Length 2, Xi1 3 and Xi2 6 give 2 * 18 / 9 = 4.
                    Return Length * Xi1 * Xi2 / (Xi1 + Xi2)
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2

                    Return Xi2 * (Length * Xi1 + gamma * Xi2 / cL_gamma) / Xi12
                ElseIf Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2

                    Return (gamma * gamma * Xi1 * Xi1 / cL_gamma + Length * gamma * Xi1 * Xi2) / (gamma * Xi12)
                Else

                    ' General case with both terminal branches Normal. All four parts share one
                    ' denominator, gamma*(Xi1+Xi2) + ZA*ZB/(gamma*(Xi1+Xi2)) +
                    ' Coth(L_gamma)*(ZA+ZB), which is computed once. part1 contains no terminal
                    ' impedance, part2 carries ZA, part3 carries ZB and part4 carries ZA*ZB.
                    Dim Xi12 As ComplexNumbers.Complex = Xi1 + Xi2
                    Dim Xi1_Xi2 As ComplexNumbers.Complex = Xi1 * Xi2
                    Dim gamma_Xi12 As ComplexNumbers.Complex = gamma * Xi12
                    Dim ZA_ZB As ComplexNumbers.Complex = ZA * ZB
                    Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                    Dim sL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Cosh(L_gamma)

                    Dim denominator As ComplexNumbers.Complex = gamma_Xi12 + ZA_ZB / gamma_Xi12 + cL_gamma * (ZA + ZB)
                    Dim part1 As ComplexNumbers.Complex = Length * gamma * Xi1_Xi2 / denominator

                    Dim part2_1 As ComplexNumbers.Complex = cL_gamma * Xi1 * ZA * (gamma * Xi1 / cL_gamma + Length * Xi2)
                    Dim part2_2 As ComplexNumbers.Complex = Xi12 * denominator
                    Dim part2 As ComplexNumbers.Complex = part2_1 / part2_2

                    Dim part3_1 As ComplexNumbers.Complex = cL_gamma * Xi2 * ZB * (Length * Xi1 + gamma * Xi2 / cL_gamma)
                    Dim part3_2 As ComplexNumbers.Complex = Xi12 * denominator
                    Dim part3 As ComplexNumbers.Complex = part3_1 / part3_2

                    Dim part4_1 As ComplexNumbers.Complex = cL_gamma * ZA_ZB * (Xi1 * Xi1 + Xi2 * Xi2 + 2 * Xi1_Xi2 / sL_gamma + Length * Xi1_Xi2 / (cL_gamma * gamma))
                    Dim part4_2 As ComplexNumbers.Complex = (Xi12 * Xi12 * denominator)
                    Dim part4 As ComplexNumbers.Complex = part4_1 / part4_2

                    Return part1 + part2 + part3 + part4
                End If
            ElseIf Me.pXi2.Status = ParamStatus.Zero Then
                If Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Normal Then
                    If Me.pXi1.Status = ParamStatus.Zero Then
                        Dim ZL_Xi1 As ComplexNumbers.Complex = Zeta / Length
                        ' 1 / (1/a + 1/b) is the parallel combination of ZB and Zeta / Length; for
                        ' example, 2 and 2 give 1.
                        Return 1 / (1 / ZB + 1 / ZL_Xi1)
                    Else
                        Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)

                        Dim part1 As ComplexNumbers.Complex = gamma * gamma * Xi1 * Xi1 / (cL_gamma * (gamma * Xi1 + ZB / cL_gamma))
                        Dim part2 As ComplexNumbers.Complex = cL_gamma * gamma * Xi1 * Xi1 * ZB / (cL_gamma * gamma * Xi1 * Xi1 + Xi1 * ZB)

                        Return part1 + part2
                    End If
                ElseIf Me.pZA.Status = ParamStatus.Normal AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    If Me.pXi1.Status = ParamStatus.Zero Then
                        Dim ZL_Xi1 As ComplexNumbers.Complex = Zeta / Length
                        Return 1 / (1 / ZA + 1 / ZL_Xi1)
                    Else
                        Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                        Return cL_gamma * gamma * Xi1 * Xi1 * ZA / (cL_gamma * gamma * Xi1 * Xi1 + Xi1 * ZA)
                    End If
                ElseIf Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    If Me.pXi1.Status = ParamStatus.Zero Then
                        Return Zeta / Length
                    Else
                        Return ComplexNumbers.Complex.Coth(L_gamma) * gamma * Xi1
                    End If
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Normal Then
                    Return 0
                ElseIf Me.pZA.Status = ParamStatus.Normal AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    If Me.pXi1.Status = ParamStatus.Zero Then
                        Return 0
                    Else
                        Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                        Return gamma * Xi1 * ZA / (cL_gamma * (gamma * Xi1 / cL_gamma + ZA))
                    End If
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    Return 0
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Return 0
                ElseIf Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    If Me.pXi1.Status = ParamStatus.Zero Then
                        Return 0
                    Else
                        Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)
                        Return gamma * Xi1 / cL_gamma
                    End If
                Else
                    ' With both terminal branches Normal and Xi1 Zero, the element is ZA, ZB and
                    ' Zeta / Length in parallel; for example, 2, 2 and 1 give 1 / (0.5 + 0.5 + 1)
                    ' = 0.5.
                    If Me.pXi1.Status = ParamStatus.Zero Then
                        Dim ZL_Xi1 As ComplexNumbers.Complex = Zeta / Length
                        Return 1 / (1 / ZA + 1 / ZB + 1 / ZL_Xi1)
                    Else
                        Dim cL_gamma As ComplexNumbers.Complex = ComplexNumbers.Complex.Coth(L_gamma)

                        Dim part1 As ComplexNumbers.Complex = gamma * Xi1 * ZA / (cL_gamma * (gamma * Xi1 / cL_gamma + ZA * ZB / (cL_gamma * gamma * Xi1) + ZA + ZB))
                        Dim part2 As ComplexNumbers.Complex = cL_gamma * ZA * ZB / (gamma * Xi1 + ZA * ZB / (gamma * Xi1) + cL_gamma * (ZA + ZB))

                        Return part1 + part2
                    End If
                End If
            Else
                ' Here Xi2 is Infinite and Xi1 is Normal or Zero, and only ZB's status matters. ZB
                ' Normal gives Length * Xi1 + ZB, ZB Zero gives Length * Xi1, and ZB Infinite
                ' gives infinity. For example, Length 2, Xi1 3 and ZB 4 give 10.
                If Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Normal Then
                    Return Length * Xi1 + ZB
                ElseIf Me.pZA.Status = ParamStatus.Normal AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Return ComplexNumbers.Complex.ComplexInfinity
                ElseIf Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Return ComplexNumbers.Complex.ComplexInfinity
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Normal Then
                    Return Length * Xi1 + ZB
                ElseIf Me.pZA.Status = ParamStatus.Normal AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    Return Length * Xi1
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    Return Length * Xi1
                ElseIf Me.pZA.Status = ParamStatus.Zero AndAlso Me.pZB.Status = ParamStatus.Infinite Then
                    Return ComplexNumbers.Complex.ComplexInfinity
                ElseIf Me.pZA.Status = ParamStatus.Infinite AndAlso Me.pZB.Status = ParamStatus.Zero Then
                    Return Length * Xi1
                Else
                    Return Length * Xi1 + ZB
                End If
            End If
        End Function

        ''' <summary>
        ''' pIndex is passed by value in both methods, so the advances inside CalculateImpedance do
        ''' not change the caller's variable.
        ''' </summary>
        Public Overrides Function Impedance(Frequency As Double, Parameters() As Double, pIndex As Integer) As ComplexNumbers.Complex
            Impedance = CalculateImpedance(Frequency, Parameters, pIndex)
        End Function

        ''' <summary>
        ''' The five branch objects are assigned rather than rebuilt, so the clone refers to the
        ''' same TLMSubchain instances as this element. They are set before InitializeParameters
        ''' because ParameterCount and the standard arrays are derived from them. The CopyTo calls
        ''' then overwrite the new element's arrays from index 0 wherever this element has them.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim neles As New GeneralizedTLM
            neles.pZA = Me.pZA
            neles.pXi1 = Me.pXi1
            neles.pZeta = Me.pZeta
            neles.pXi2 = Me.pXi2
            neles.pZB = Me.pZB
            Call neles.InitializeParameters()
            If Not Me.ParameterNames Is Nothing Then Me.ParameterNames.CopyTo(neles.ParameterNames, 0)
            If Not Me.ParameterValues Is Nothing Then Me.ParameterValues.CopyTo(neles.ParameterValues, 0)
            If Not Me.LowerLimits Is Nothing Then Me.LowerLimits.CopyTo(neles.LowerLimits, 0)
            If Not Me.UpperLimits Is Nothing Then Me.UpperLimits.CopyTo(neles.UpperLimits, 0)
            Return neles
        End Function

        ''' <summary>
        ''' Concatenates each branch's tight lower and upper limits in parameter order, skipping
        ''' branches that return Nothing, then appends the fixed length bounds 1e-10 and 1e10. Each
        ''' branch result holds lower limits at index 0 and upper limits at index 1, the same shape
        ''' this method returns.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim ll_all As New List(Of Double)
            Dim ul_all As New List(Of Double)

            For Each subchain In {Me.pZA, Me.pXi1, Me.pZeta, Me.pXi2, Me.pZB}
                Dim rslt() = subchain.GetTightLimits(Spectrum)
                If rslt Is Nothing Then Continue For
                ll_all.AddRange(rslt(0))
                ul_all.AddRange(rslt(1))
            Next
            ll_all.Add(0.0000000001)
            ul_all.Add(10000000000.0)
            GetTightLimits = {ll_all.ToArray, ul_all.ToArray}

        End Function

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property
        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 28
            End Get
        End Property
        Public Overrides ReadOnly Property IsTLM As Boolean
            Get
                Return True
            End Get
        End Property
        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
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
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "Z"
            End Get
        End Property
        ''' <summary>
        ''' Builds "Tlmx[" followed by the five branch tokens in parameter order, separated by
        ''' commas, and closed with "]". For example, ZA given as "inf" and Xi2 as "0" put "inf"
        ''' first and "0" fourth.
        ''' </summary>
        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Dim descrb As New Text.StringBuilder("Tlmx[")
                descrb.Append(Me.pZA.GetRepresentation)
                descrb.Append(",")
                descrb.Append(Me.pXi1.GetRepresentation)
                descrb.Append(",")
                descrb.Append(Me.pZeta.GetRepresentation)
                descrb.Append(",")
                descrb.Append(Me.pXi2.GetRepresentation)
                descrb.Append(",")
                descrb.Append(Me.pZB.GetRepresentation)
                descrb.Append("]")
                Return descrb.ToString
            End Get
        End Property
        Public Overrides ReadOnly Property Name As String
            Get
                Return "GeneralTLM"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                ' Same total as the block CalculateImpedance consumes: the five branch counts,
                ' whose order does not matter here because only the sum is used, plus one slot for
                ' the length.
                Return Me.pZeta.GetParameterCount + Me.pXi1.GetParameterCount + Me.pXi2.GetParameterCount + Me.pZA.GetParameterCount + Me.pZB.GetParameterCount + 1
            End Get
        End Property

        ''' <summary>
        ''' This order must match CalculateImpedance's reads: ZA, Xi1, Zeta, Xi2, ZB, with "L" last.
        ''' </summary>
        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Dim list As New List(Of String)
                list.AddRange(Me.pZA.GetParameterNames)
                list.AddRange(Me.pXi1.GetParameterNames)
                list.AddRange(Me.pZeta.GetParameterNames)
                list.AddRange(Me.pXi2.GetParameterNames)
                list.AddRange(Me.pZB.GetParameterNames)
                list.Add("L")
                Return list.ToArray
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                Dim list As New List(Of Double)
                list.AddRange(Me.pZA.GetStandardParameterValues)
                list.AddRange(Me.pXi1.GetStandardParameterValues)
                list.AddRange(Me.pZeta.GetStandardParameterValues)
                list.AddRange(Me.pXi2.GetStandardParameterValues)
                list.AddRange(Me.pZB.GetStandardParameterValues)
                ' The default length is 1.0, appended after all branch defaults.
                list.Add(1.0)
                Return list.ToArray
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                Dim list As New List(Of Double)
                list.AddRange(Me.pZA.GetStandardParameterLowerLimits)
                list.AddRange(Me.pXi1.GetStandardParameterLowerLimits)
                list.AddRange(Me.pZeta.GetStandardParameterLowerLimits)
                list.AddRange(Me.pXi2.GetStandardParameterLowerLimits)
                list.AddRange(Me.pZB.GetStandardParameterLowerLimits)
                ' The standard lower bound for the length is 1e-15, looser than the 1e-10 that
                ' GetTightLimits supplies.
                list.Add(0.000000000000001)
                Return list.ToArray
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Dim list As New List(Of Double)
                list.AddRange(Me.pZA.GetStandardParameterUpperLimits)
                list.AddRange(Me.pXi1.GetStandardParameterUpperLimits)
                list.AddRange(Me.pZeta.GetStandardParameterUpperLimits)
                list.AddRange(Me.pXi2.GetStandardParameterUpperLimits)
                list.AddRange(Me.pZB.GetStandardParameterUpperLimits)
                ' The standard upper bound for the length is 1e15, looser than the 1e10 that
                ' GetTightLimits supplies.
                list.Add(1000000000000000.0)
                Return list.ToArray
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterFixedStates As Boolean()
            Get
                ' Marks every branch parameter free and only the last slot, the length, as fixed.
                ' For example, ParameterCount 6 yields five False then one True. With no branch
                ' parameters, the loop from 0 to -1 runs zero times, leaving just True.
                Dim pc = Me.ParameterCount
                Dim list As New List(Of Boolean)
                For I As Integer = 0 To pc - 2
                    list.Add(False)
                Next
                list.Add(True)
                Return list.ToArray
            End Get
        End Property

    End Class
End Namespace
