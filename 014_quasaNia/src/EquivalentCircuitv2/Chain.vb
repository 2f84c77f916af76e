' Defines the abstract base for an equivalent-circuit chain: an ordered list of elements plus
' nested sub-chains, with subclasses supplying layout, drawing and the recursive impedance
' combination. Every flattening helper walks the tree the same way, taking the chain's own
' elements first and then each sub-chain depth-first. Because of that shared order, positions in
' the parameter-value, name and limit arrays and in GetAllElements all line up. Fitting code can
' therefore push a flat parameter vector in with SetParameters, read defaults and limits back, and
' map parameter positions to elements and back.
Imports quasaNia.telnoVan
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
    Public MustInherit Class Chain

        ''' <summary>
        ''' Own elements come before SubChains in every traversal, so reordering either list shifts
        ''' every flat parameter index for the chain.
        ''' </summary>
        Public ReadOnly ElementList As IReadOnlyList(Of CircuitElement)
        Public ReadOnly SubChains As IReadOnlyList(Of Chain)

        Public Property Title As String
        Public Property ChainStyles As ChainStyles

        Friend MustOverride Function Chainlength(wEle As Integer, wKabel As Integer) As Integer
        Friend MustOverride Sub ChainHeight(c As Chain, ByRef ToTop As Integer, ByRef ToBottom As Integer, hEle As Integer, dEle As Integer,
                                            ScalingFactor As Single)
        Friend MustOverride Sub Drawchain(g As Graphics, Cablepen As Pen, ElementBorder As Pen, startx As Integer, starty As Integer, hEle As Integer,
                                                       wEle As Integer, wCable As Integer, dEle As Integer, NameFont As Font, HastoHasLength As Integer,
                                                       BackBrush As Brush, CheckPoint As Point, ByRef EleAtPos As Integer, ByRef EleCounter As Integer,
                                                       ScalingFactor As Single)
        Friend MustOverride Function ImpedanceRecursive(Frequency As Double, Parameters() As Double, ByRef pCount As Integer) As Complex
        Friend MustOverride Function InverseImpedanceRecursive(Frequency As Double, Parameters() As Double, ByRef pCount As Integer) As Complex
        Friend MustOverride Sub CountStringLengthToElement(FindEleNum As Integer, ByRef StringLength As Integer, ByRef EleCount As Integer,
                                                           ByRef FoundAt As Integer)

        Public Sub New(elements As IReadOnlyList(Of CircuitElement), subChainList As IReadOnlyList(Of Chain))
            ElementList = elements
            SubChains = subChainList
            ' An empty title makes GetElementStringPosition add no offset at all.
            Title = ""
            Me.ChainStyles = New ChainStyles
        End Sub

        ''' <summary>
        ''' Asks the subclass for the element's position in the chain's text form, then shifts it
        ''' past the title. Nonempty titles add their length plus 3, so a title "Cell" adds 7.
        ''' </summary>
        Public Function GetElementStringPosition(Elenumber As Integer) As Integer
            Dim ElePosition As Integer = -1
            ' The literal zeros are passed into ByRef slots, so the overriding code starts both
            ' counters at 0; ElePosition stays -1 unless the override sets it.
            CountStringLengthToElement(Elenumber, 0, 0, ElePosition)
            Return ElePosition + Me.Title.Length + If(Me.Title.Length > 0, 3, 0)
        End Function


        ''' <summary>
        ''' Walks running parameter totals until the index falls below one. With counts 2, 1 and 3,
        ''' the totals are 2, 3 and 6, so parameter 4 gives element 2. An index at or past the
        ''' total, 6 here, returns -1.
        ''' </summary>
        Public Shared Function ElementIndexFromParameterIndex(ParameterIndex As Integer, CircuitElements As List(Of CircuitElement)) As Integer
            Dim en_parmcount As Integer = 0
            Dim foundpos As Integer = -1
            For i As Integer = 0 To CircuitElements.Count - 1
                en_parmcount += CircuitElements(i).ParameterCount
                If ParameterIndex < en_parmcount Then
                    foundpos = i
                    Exit For
                End If
            Next
            Return foundpos
        End Function
        Public Function ElementIndexFromParameterIndex(ParameterIndex As Integer) As Integer
            ' GetAllElements lists elements in the same order as the flat parameter vector, so the
            ' running totals match.
            Return ElementIndexFromParameterIndex(ParameterIndex, GetAllElements)
        End Function

        ''' <summary>
        ''' Skips the parameters of all earlier elements and then lists this element's own. With
        ''' counts 2, 1 and 3, element 2 starts at 3 and gets 3, 4 and 5.
        ''' </summary>
        Public Shared Function GetParameterindizesFromElementIndex(ElementIndex As Integer, CircuitElements As List(Of CircuitElement)) As List(Of Integer)
            Dim ParameterIndizes As New List(Of Integer)
            ' An index outside the list yields an empty list rather than an exception.
            If ElementIndex < 0 OrElse ElementIndex > CircuitElements.Count - 1 Then Return ParameterIndizes
            Dim startindex As Integer = 0
            For i As Integer = 0 To ElementIndex - 1
                startindex += CircuitElements(i).ParameterCount
            Next

            For counter As Integer = startindex To startindex + CircuitElements(ElementIndex).ParameterCount - 1
                ParameterIndizes.Add(counter)
            Next
            Return ParameterIndizes
        End Function
        Public Function GetParameterindizesFromElementIndex(ElementIndex As Integer) As List(Of Integer)
            Return GetParameterindizesFromElementIndex(ElementIndex, GetAllElements)
        End Function

        ''' <summary>
        ''' Distance is measured in element positions, not in the circuit's drawing. The start value
        ''' just exceeds any real list distance, and -1 comes back when no element matches.
        ''' </summary>
        Public Shared Function FindNearestElement(FromIndex As Integer, EleTypes() As Type, CircuitElements As List(Of CircuitElement)) As Integer
            Dim nextdistance As Integer = 100000000
            Dim nextelement As Integer = -1
            For n As Integer = 0 To CircuitElements.Count - 1
                ' Compares exact runtime types, so a subclass of a listed type does not match
                ' here.
                If EleTypes.Contains(CircuitElements(n).GetType) Then
                    ' The strict comparison keeps the first match found, so on a tie the lower
                    ' index wins: from 3, elements 1 and 5 both lie 2 away and 1 is returned.
                    If Math.Abs(FromIndex - n) < nextdistance Then
                        nextdistance = Math.Abs(FromIndex - n)
                        nextelement = n
                    End If
                End If
            Next
            Return nextelement
        End Function
        ''' <summary>
        ''' Skip chooses among matches ranked by distance: 0 is the nearest, 1 the second nearest,
        ''' and so on.
        ''' </summary>
        Public Shared Function FindNearestElement(FromIndex As Integer, EleTypes() As Type, CircuitElements As List(Of CircuitElement), Skip As Integer) As Integer
            Dim nextelement As Integer = -1
            Dim nextelementlist As New List(Of Tuple(Of Integer, Integer))
            For n As Integer = 0 To CircuitElements.Count - 1
                If EleTypes.Contains(CircuitElements(n).GetType) Then
                    nextelementlist.Add(Tuple.Create(Math.Abs(FromIndex - n), n))
                End If
            Next

            ' LINQ ordering is stable, so equal distances keep ascending element order, matching
            ' the tie rule of the overload above.
            nextelementlist = (From x In nextelementlist Order By x.Item1).ToList

            ' A Skip beyond the number of matches returns -1.
            If nextelementlist.Count - 1 >= Skip Then
                Return nextelementlist(Skip).Item2
            Else
                Return nextelement
            End If
        End Function
        Public Function FindNearestElement(FromIndex As Integer, EleTypes() As Type) As Integer
            Return FindNearestElement(FromIndex, EleTypes, GetAllElements)
        End Function


        Public Function Impedance(Frequency As Double, Parameters() As Double) As Complex
            Dim pcount As Integer = 0
            Return ImpedanceRecursive(Frequency, Parameters, pcount)
        End Function
        ''' <summary>
        ''' pIndex is received by value, so the recursion may advance its copy while the caller's
        ''' variable stays unchanged.
        ''' </summary>
        Public Function Impedance(Frequency As Double, Parameters() As Double, pIndex As Integer) As Complex
            Return ImpedanceRecursive(Frequency, Parameters, pIndex)
        End Function

        ''' <summary>
        ''' Fit-callback shape: X(0) is the frequency, Y(0) and Y(1) are the measured real and
        ''' imaginary parts, and P is the full flat parameter vector.
        ''' </summary>
        Public Function ImpedanceFitFunction(X() As Double, Y() As Double, P() As Double) As Double()
            Dim y_Complex As Complex = Me.Impedance(X(0), P)
            ' Returns absolute residuals per component: a model of 3-4i against a measurement of
            ' 2-1i gives {1, 3}.
            Return {Math.Abs(y_Complex.Real - Y(0)), Math.Abs(y_Complex.Imaginary - Y(1))}
        End Function

        Public Function ImpedancePlotFunction(X() As Double, P() As Double) As Complex
            Return Me.Impedance(X(0), P)
        End Function

        Public Sub ClearElementSelection()
            For Each ele As CircuitElement In GetAllElements()
                ele.IsSelected = False
            Next
        End Sub


#Region "Calculation of Parameters"
        ''' <summary>
        ''' Writes values into each element's ParameterValues in flat order, starting at 0.
        ''' </summary>
        Public Sub SetParameters(NewParameter() As Double)
            Dim count As Integer = 0
            SetParamsTo(NewParameter, count)
        End Sub
        Public Function GetParameterValues() As Double()
            Dim pvals As New List(Of Double)
            GetPVals(pvals)
            Return pvals.ToArray
        End Function
        ''' <summary>
        ''' Elements whose UniqueID appears in Lookup take their values from it; all others keep
        ''' their standard defaults.
        ''' </summary>
        Public Function GetParameterValuesWithLookup(Lookup As Dictionary(Of Long, CircuitElementParameterSettings)) As Double()
            Dim pvals As New List(Of Double)
            GetPValsWithLookup(pvals, Lookup)
            Return pvals.ToArray
        End Function
        Public Function GetParameterNames() As String()
            Dim pnames As New List(Of String)
            ' Passing Nothing makes GetPNames create the counter dictionary that all sub-chains
            ' then share.
            GetPNames(pnames, Nothing)
            Return pnames.ToArray
        End Function
        ''' <summary>
        ''' Collects each parameter's standard bounds and swaps any reversed pair, so a lower of 10
        ''' with an upper of 1 becomes 1 and 10.
        ''' </summary>
        Public Function GetParameterLimits() As Double()()
            Dim pLowerLimits As New List(Of Double)
            Dim pUpperlimits As New List(Of Double)
            GetPLimits(pLowerLimits, pUpperlimits)

            For n As Integer = 0 To pLowerLimits.Count - 1
                If pLowerLimits(n) > pUpperlimits(n) Then
                    Dim temp As Double = pLowerLimits(n)
                    pLowerLimits(n) = pUpperlimits(n)
                    pUpperlimits(n) = temp
                End If
            Next

            Return {pLowerLimits.ToArray, pUpperlimits.ToArray}

        End Function

        Public Function GetParameterLimitsWithLookup(Lookup As Dictionary(Of Long, CircuitElementParameterSettings)) As Double()()
            Dim pLowerLimits As New List(Of Double)
            Dim pUpperlimits As New List(Of Double)
            GetPLimitsWithLookup(pLowerLimits, pUpperlimits, Lookup)

            For n As Integer = 0 To pLowerLimits.Count - 1
                If pLowerLimits(n) > pUpperlimits(n) Then
                    Dim temp As Double = pLowerLimits(n)
                    pLowerLimits(n) = pUpperlimits(n)
                    pUpperlimits(n) = temp
                End If
            Next

            Return {pLowerLimits.ToArray, pUpperlimits.ToArray}

        End Function

        ''' <summary>
        ''' Uses each element's spectrum-based bounds, repairs reversed pairs, then applies one rule
        ''' that spans elements.
        ''' </summary>
        Public Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim pLowerLimits As New List(Of Double)
            Dim pUpperlimits As New List(Of Double)
            GetPTightLimits(Spectrum, pLowerLimits, pUpperlimits)

            For n As Integer = 0 To pLowerLimits.Count - 1
                If pLowerLimits(n) > pUpperlimits(n) Then
                    Dim temp As Double = pLowerLimits(n)
                    pLowerLimits(n) = pUpperlimits(n)
                    pUpperlimits(n) = temp
                End If
            Next

            Dim allelements = GetAllElements()
            Dim hasI As Boolean = False
            For Each ele In allelements
                ' TypeOf also accepts subclasses, unlike the exact type test in
                ' FindNearestElement.
                If TypeOf ele Is clsInductor OrElse TypeOf ele Is NonIdealInductor Then hasI = True
            Next

            ' If the circuit holds any inductor, the second parameter of every constant-phase
            ' element gets its lower bound overwritten, whatever value was computed for it.
            If hasI = True Then
                For ele_counter As Integer = 0 To allelements.Count - 1
                    If TypeOf allelements(ele_counter) Is clsConstantPhaseElement Then
                        ' Index 1 is the element's second parameter, so each constant-phase
                        ' element needs at least two parameters here.
                        Dim cpe_pindex As List(Of Integer) = GetParameterindizesFromElementIndex(ele_counter)
                        pLowerLimits(cpe_pindex(1)) = 0.15 'n of a cpe to 0.15
                    End If
                Next
            End If

            Return {pLowerLimits.ToArray, pUpperlimits.ToArray}

        End Function

        Public Function GetAllElements() As List(Of CircuitElement)
            Dim plist As New List(Of CircuitElement)
            GetParams(plist)
            Return plist
        End Function

        ''' <summary>
        ''' count travels by reference through the recursion, so every sub-chain continues reading
        ''' where its parent stopped.
        ''' </summary>
        Private Sub SetParamsTo(p() As Double, ByRef count As Integer)
            For Each ele In ElementList
                For e As Integer = 0 To ele.ParameterCount - 1
                    ' p must hold at least as many values as the whole tree has parameters, or the
                    ' array access throws.
                    ele.ParameterValues(e) = p(count)
                    count += 1
                Next
            Next
            For Each subc In SubChains
                subc.SetParamsTo(p, count)
            Next
        End Sub

        Private Sub GetPVals(plist As List(Of Double))
            For Each ele In ElementList
                For e As Integer = 0 To ele.ParameterCount - 1
                    ' Reads the standard defaults, not ParameterValues, so values written by
                    ' SetParameters do not show up here.
                    plist.Add(ele.StandardParameterValues(e))
                Next
            Next
            For Each subc In SubChains
                subc.GetPVals(plist)
            Next
        End Sub

        Private Sub GetPValsWithLookup(plist As List(Of Double), Lookup As Dictionary(Of Long, CircuitElementParameterSettings))
            For Each ele In ElementList
                If Not Lookup.ContainsKey(ele.UniqueID) Then
                    ' Adds the whole standard array, while the lookup branch adds exactly
                    ' ParameterCount values.
                    plist.AddRange(ele.StandardParameterValues)
                Else
                    For e As Integer = 0 To ele.ParameterCount - 1
                        plist.Add(Lookup(ele.UniqueID).Values(e))
                    Next
                End If
            Next
            For Each subc In SubChains
                subc.GetPValsWithLookup(plist, Lookup)
            Next
        End Sub

        Private Sub GetPNames(plist As List(Of String), ByRef NCounts As Dictionary(Of String, Integer))
            ' Created once at the top and passed down by reference, so the numbering runs across
            ' all sub-chains.
            If IsNothing(NCounts) Then NCounts = New Dictionary(Of String, Integer)

            For Each ele In ElementList
                For e As Integer = 0 To ele.ParameterCount - 1
                    If Not NCounts.ContainsKey(ele.StandardParameterNames(e)) Then
                        NCounts.Add(ele.StandardParameterNames(e), 1)
                        ' Names get a running number per base name: two resistors named R give "R
                        ' 1" and then "R 2".
                        plist.Add(ele.StandardParameterNames(e) & " 1")
                    Else
                        NCounts(ele.StandardParameterNames(e)) += 1
                        plist.Add(ele.StandardParameterNames(e) & " " & NCounts(ele.StandardParameterNames(e)).ToString)
                    End If
                Next
            Next

            For Each subc In SubChains
                subc.GetPNames(plist, NCounts)
            Next
        End Sub

        Private Sub GetPLimits(LowerLimits As List(Of Double), UpperLimits As List(Of Double))

            For Each ele In ElementList
                For e As Integer = 0 To ele.ParameterCount - 1
                    LowerLimits.Add(ele.StandardParameterLowerLimits(e))
                    UpperLimits.Add(ele.StandardParameterUpperLimits(e))
                Next
            Next
            For Each subc In SubChains
                subc.GetPLimits(LowerLimits, UpperLimits)
            Next

        End Sub

        Private Sub GetPLimitsWithLookup(LowerLimits As List(Of Double), UpperLimits As List(Of Double), Lookup As Dictionary(Of Long, CircuitElementParameterSettings))

            For Each ele In ElementList
                If Lookup.ContainsKey(ele.UniqueID) Then
                    ' Lookup bounds replace both standard arrays for that element as whole arrays.
                    LowerLimits.AddRange(Lookup(ele.UniqueID).LowerLimits)
                    UpperLimits.AddRange(Lookup(ele.UniqueID).UpperLimits)
                Else
                    LowerLimits.AddRange(ele.StandardParameterLowerLimits)
                    UpperLimits.AddRange(ele.StandardParameterUpperLimits)
                End If

            Next
            For Each subc In SubChains
                subc.GetPLimitsWithLookup(LowerLimits, UpperLimits, Lookup)
            Next

        End Sub

        Private Sub GetPTightLimits(Spectrum As ImpedanceSpectrum, plist As List(Of Double), plist2 As List(Of Double))
            For Each ele In ElementList
                ' The element's result carries lower bounds at (0) and upper bounds at (1).
                Dim ParamLimits = ele.GetTightLimits(Spectrum)
                For e As Integer = 0 To ele.ParameterCount - 1
                    plist.Add(ParamLimits(0)(e))
                    plist2.Add(ParamLimits(1)(e))
                Next
            Next
            For Each subc In SubChains
                subc.GetPTightLimits(Spectrum, plist, plist2)
            Next
        End Sub
        Private Sub GetParams(plist As List(Of CircuitElement))
            For Each ele In ElementList
                plist.Add(ele)
            Next
            For Each subc In SubChains
                subc.GetParams(plist)
            Next
        End Sub
#End Region

        Protected Sub DrawElementDescription(sc As CircuitElement, g As Graphics, ScalingFactor As Single, ThisEleRect As RectangleF)

            ' Nothing is drawn when the element has no style or an empty description.
            If sc.ElementStyles Is Nothing OrElse String.IsNullOrEmpty(sc.ElementStyles.Description) Then Return

            ' The style's font size is multiplied by the drawing scale, so a size of 8 at scale
            ' 1.5 becomes 12.
            Dim sizefactor As Single = ScalingFactor * sc.ElementStyles.DescriptionFontSize

            Using descrfont As New Font(sc.ElementStyles.DescriptionFontName, sizefactor, sc.ElementStyles.DescriptionFontStyle)
                Dim str_ren As New GeneralTools.StyledTextRenderer.StyledTextRenderer

                Dim textsize As RectangleF = str_ren.MeasureStringBounds(g, sc.ElementStyles.Description, descrfont)
                ' Centres the text horizontally on the element's rectangle.
                Dim startx As Single = (ThisEleRect.Left + ThisEleRect.Width / 2) - textsize.Width / 2
                ' The text's top edge sits on the element's bottom edge, so the description hangs
                ' just below it.
                Dim starty As Single = ThisEleRect.Bottom

                str_ren.TextColor = sc.ElementStyles.DescriptionFontColor
                str_ren.DrawString(g, sc.ElementStyles.Description, descrfont, New PointF(startx, starty))
            End Using


        End Sub

    End Class

    ''' <summary>
    ''' Line settings for one chain; by default it is drawn in black at thickness 2.
    ''' </summary>
    Public Class ChainStyles
        Public Property CableColor As Color = Color.Black
        Public Property CableThickness As Single = 2.0F
    End Class

End Namespace
