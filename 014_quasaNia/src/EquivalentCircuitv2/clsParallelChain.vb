' A parallel combination of circuit elements and nested chains, with layout, text and impedance
' for that combination. Create chooses a specialised subclass from the counts of elements and
' subchains. Drawchain and ChainHeight share one layout: branches alternate above and below the
' start line, elements first and then subchains, each step clearing the previous branch's extent
' plus a gap. ToString and CountStringLengthToElement walk the same element-then-subchain order to
' build and measure the parenthesised text. Impedance sums admittances, passing a ByRef parameter
' offset through the recursion, so the flat parameter array must follow this same order.
Option Explicit On
Option Strict On

Imports System.Drawing.Drawing2D
Imports quasaNia.telnoVan.ComplexNumbers.Complex
Imports quasaNia.GeneralTools.StyledTextRenderer

Namespace EquivalentCircuitv2
    Public Class clsParallelChain : Inherits Chain
        Protected Sub New(elements As IReadOnlyList(Of CircuitElement), subChains As IReadOnlyList(Of Chain))
            MyBase.New(elements, subChains)
        End Sub

        ''' <summary>
        ''' One element and no subchains, several elements only, subchains only, and an empty chain
        ''' each get a dedicated subclass. Any mix of elements and subchains falls through to the
        ''' general class.
        ''' </summary>
        Public Shared Function Create(elements As IReadOnlyList(Of CircuitElement), subChains As IReadOnlyList(Of Chain)) As clsParallelChain
            If elements.Count = 1 AndAlso subChains.Count = 0 Then
                Return New clsParallelChainSingleElement(elements(0))
            ElseIf elements.Count > 1 AndAlso subChains.Count = 0 Then
                Return New clsParallelChainElementsOnly(elements)
            ElseIf elements.Count = 0 AndAlso subChains.Count > 0 Then
                Return New clsParallelChainChainsOnly(subChains)
            ElseIf elements.Count = 0 AndAlso subChains.Count = 0 Then
                Return New clsParallelChainZero()
            End If
            Return New clsParallelChain(elements, subChains)
        End Function

        ''' <summary>
        ''' Draws each branch alternately above and below starty. EleCounter numbers elements in
        ''' drawing order across the recursion, and EleAtPos receives the number of the last element
        ''' whose rectangle contains CheckPoint.
        ''' </summary>
        Friend Overrides Sub Drawchain(g As Graphics, Cablepen As Pen, ElementBorder As Pen, startx As Integer, starty As Integer, hEle As Integer, wEle As Integer, wCable As Integer, dEle As Integer, NameFont As Font, HastoHasLength As Integer, BackBrush As Brush, CheckPoint As Point, ByRef EleAtPos As Integer, ByRef EleCounter As Integer, ScalingFactor As Single)
            Dim ActX As Integer = startx
            Dim ActY As Integer = starty
            ' Chainlength includes a cable on both sides, so after removing one, ActLength covers
            ' the widest branch plus the right-hand cable from the lead-in point.
            Dim ActLength As Integer = Chainlength(wEle, wCable) - wCable

            ' ahead and actahead hold the y of the last branch placed above and below, and the
            ' lastele* variables hold that branch's far-side extent for the next step.
            Dim iahead As Boolean = True
            Dim ahead As Integer = ActY
            Dim actahead As Integer = ActY
            Dim lasteleahead As Integer = 0
            Dim lasteleactahead As Integer = 0


            'Ele
            g.DrawLine(Cablepen, ActX, ahead, ActX + wCable, ahead)
            ' Everything after the lead-in cable is measured from this x, including the vertical
            ' bus lines.
            ActX += wCable

            For Each Element In ElementList
                Dim rect1 As Integer = 0 - CInt(hEle / 2)
                ' A description adds its measured text height to the element's lower extent, as in
                ' ChainHeight.
                Dim rect2 As Integer = CInt(hEle / 2) + DescriptionHeight(Element, ScalingFactor)
                If iahead Then
                    Dim EleX As Integer = ActX
                    ' Stepping upward clears the previous upper branch's top, the gap, and this
                    ' branch's lower extent. With hEle=40, dEle=10 and no descriptions, the first
                    ' branch goes to starty-30, the third to starty-80 and the second (below) to
                    ' starty+30.
                    ahead = ahead - Math.Abs(lasteleahead) - dEle - Math.Abs(rect2)
                    g.DrawLine(Cablepen, EleX, ahead, EleX + wCable, ahead)
                    EleX += wCable

                    Dim EleRect As New Rectangle(EleX, ahead + rect1, wEle, hEle)
                    Element.PaintElement(g, ScalingFactor, EleRect, Cablepen, NameFont, BackBrush)
                    DrawElementDescription(Element, g, ScalingFactor, EleRect)
                    ' Later hits overwrite earlier ones, so with overlapping rectangles the last
                    ' element drawn wins.
                    If EleRect.Contains(CheckPoint) Then EleAtPos = EleCounter
                    EleCounter += 1

                    EleX += wEle
                    ' Extends the branch wire to the right bus at ActX+ActLength, so short
                    ' branches still reach it. Math.Max keeps the length non-negative.
                    g.DrawLine(Cablepen, EleX, ahead, EleX + Math.Max(ActLength - (EleX - ActX), 0), ahead)
                    lasteleahead = rect1
                Else
                    Dim EleX As Integer = ActX
                    ' Stepping downward clears the previous lower branch's bottom extent (which
                    ' includes any description), the gap, and this element's top half.
                    actahead = actahead + (Math.Abs(lasteleactahead) + dEle + Math.Abs(rect1))
                    g.DrawLine(Cablepen, EleX, actahead, EleX + wCable, actahead)
                    EleX += wCable

                    Dim EleRect As New Rectangle(EleX, actahead + rect1, wEle, hEle)
                    Element.PaintElement(g, ScalingFactor, EleRect, Cablepen, NameFont, BackBrush)
                    DrawElementDescription(Element, g, ScalingFactor, EleRect)
                    If EleRect.Contains(CheckPoint) Then EleAtPos = EleCounter
                    EleCounter += 1

                    EleX += wEle
                    g.DrawLine(Cablepen, EleX, actahead, EleX + Math.Max(ActLength - (EleX - ActX), 0), actahead)
                    lasteleactahead = rect2
                End If

                ' The alternation continues from elements into subchains, so the first subchain
                ' goes on whichever side is next.
                iahead = Not iahead
            Next

            'Untere Ketten
            For Each subchain As Chain In SubChains
                Dim rect1 As Integer = 0
                Dim rect2 As Integer = 0
                ' The subchain's extents (top negative, bottom positive) decide how far this
                ' branch must move to clear its neighbours.
                subchain.ChainHeight(subchain, rect1, rect2, hEle, dEle, ScalingFactor)

                Dim cl As Integer = subchain.Chainlength(wEle, wCable)

                If iahead Then
                    ahead = ahead - Math.Abs(lasteleahead) - dEle - Math.Abs(rect2)
                    ' Passing ActLength as the required length makes a narrower subchain extend
                    ' its own start line to full width.
                    subchain.Drawchain(g, Cablepen, ElementBorder, ActX, ahead, hEle, wEle, wCable, dEle, NameFont, ActLength, BackBrush, CheckPoint, EleAtPos, EleCounter, ScalingFactor)

                    g.DrawLine(Cablepen, ActX + cl, ahead, ActX + cl + wCable, ahead)

                    ' Thick cables get square fills at both bus junctions so the corners close.
                    If Cablepen.Width > 1 Then
                        Using p As New SolidBrush(Cablepen.Color)
                            g.FillRectangle(p, ActX - CInt(Int(Cablepen.Width / 2)), ahead - CInt(Int(Cablepen.Width / 2)), Cablepen.Width, Cablepen.Width)
                            g.FillRectangle(p, ActX + ActLength - CInt(Int(Cablepen.Width / 2)), ahead - CInt(Int(Cablepen.Width / 2)), Cablepen.Width, Cablepen.Width)
                        End Using
                    End If
                    lasteleahead = rect1
                Else
                    actahead = actahead + (Math.Abs(lasteleactahead) + dEle + Math.Abs(rect1))
                    subchain.Drawchain(g, Cablepen, ElementBorder, ActX, actahead, hEle, wEle, wCable, dEle, NameFont, ActLength, BackBrush, CheckPoint, EleAtPos, EleCounter, ScalingFactor)

                    g.DrawLine(Cablepen, ActX + cl, actahead, ActX + cl + wCable, actahead)
                    If Cablepen.Width > 1 Then
                        Using p As New SolidBrush(Cablepen.Color)
                            g.FillRectangle(p, ActX - CInt(Int(Cablepen.Width / 2)), CInt(actahead - Int(Cablepen.Width / 2)), Cablepen.Width, Cablepen.Width)
                            g.FillRectangle(p, CInt(ActX + ActLength - Int(Cablepen.Width / 2)), CInt(actahead - Int(Cablepen.Width / 2)), Cablepen.Width, Cablepen.Width)
                        End Using
                    End If
                    lasteleactahead = rect2
                End If

                iahead = Not iahead
            Next

            ' Seitenstriche
            g.DrawLine(Cablepen, ActX, starty, ActX, ahead)
            ' Vertical bus lines run from starty to the outermost upper and lower branches, at the
            ' left and then the right end. With nothing below, the lower line has zero length.
            g.DrawLine(Cablepen, ActX, starty, ActX, actahead)

            ActX += ActLength
            g.DrawLine(Cablepen, ActX, starty, ActX, ahead)
            g.DrawLine(Cablepen, ActX, starty, ActX, actahead)

            ' If this chain is narrower than the caller requires, the start line is extended to
            ' that length so it joins the outer chain's right bus.
            If Math.Abs(ActX - startx) < HastoHasLength Then
                g.DrawLine(Cablepen, ActX, starty, ActX + HastoHasLength - Math.Abs(ActX - startx), starty)
                ActX += HastoHasLength - Math.Abs(ActX - startx)
            End If
        End Sub

        ''' <summary>
        ''' An optional "{Title}_" prefix, then each element and each subchain wrapped in
        ''' parentheses, elements first.
        ''' </summary>
        Public Overrides Function ToString() As String
            Dim stri As String = ""
            If Not String.IsNullOrWhiteSpace(Title) Then
                stri = "{" & Title & "}_"
            End If
            For Each el As CircuitElement In ElementList
                stri &= "(" & el.ToString & ")"
            Next
            For Each chain As Chain In SubChains
                stri &= "(" & chain.ToString & ")"
            Next
            Return stri
        End Function

        ''' <summary>
        ''' Advances StringLength in the same order as ToString: each element counts "(", its
        ''' abbreviation length and ")", and each subchain counts its two parentheses around its own
        ''' recursive count.
        ''' </summary>
        Friend Overrides Sub CountStringLengthToElement(FindEleNum As Integer, ByRef StringLength As Integer, ByRef EleCount As Integer, ByRef FoundAt As Integer)
            For Each el As CircuitElement In ElementList
                StringLength += 1
                If EleCount = FindEleNum Then
                    ' The count already includes the "(", so StringLength+1 is the 1-based
                    ' position just after it. For a first element with StringLength starting at 0,
                    ' FoundAt is 2.
                    FoundAt = StringLength + 1
                End If
                EleCount += 1
                StringLength += el.Abbreviation.Length + 1
            Next
            'Abzweige...
            For Each chain As Chain In SubChains
                StringLength += 1
                chain.CountStringLengthToElement(FindEleNum, StringLength, EleCount, FoundAt)
                StringLength += 1
            Next
        End Sub

        ''' <summary>
        ''' Width is the larger of one element and the widest subchain, plus a cable on each side.
        ''' Example: wEle=60, wKabel=10 and a 100-wide subchain give 120.
        ''' </summary>
        Friend Overrides Function Chainlength(wEle As Integer, wKabel As Integer) As Integer
            Dim maxbreite As Integer = wEle
            'subchains Breite bestimmen
            For Each Serienkette As Chain In SubChains
                Dim breite As Integer = Serienkette.Chainlength(wEle, wKabel)
                If breite > maxbreite Then maxbreite = breite
            Next
            Return maxbreite + 2 * wKabel
        End Function

        ''' <summary>
        ''' The measured height of the element's description, or 0 without one. A 1x1 bitmap
        ''' supplies a Graphics for the measuring.
        ''' </summary>
        Private Shared Function DescriptionHeight(el As CircuitElement, ScalingFactor As Single) As Integer
            If el.ElementStyles Is Nothing OrElse String.IsNullOrEmpty(el.ElementStyles.Description) Then Return 0
            Using bm As New Bitmap(1, 1)
                Using g As Graphics = Graphics.FromImage(bm)
                    Dim str As New StyledTextRenderer
                    Using font As New Font(el.ElementStyles.DescriptionFontName, el.ElementStyles.DescriptionFontSize * ScalingFactor, el.ElementStyles.DescriptionFontStyle)
                        Return CInt(str.MeasureStringBounds(g, el.ElementStyles.Description, font).Height)
                    End Using
                End Using
            End Using
        End Function

        ''' <summary>
        ''' Uses the same alternating placement as Drawchain to report ToTop (negative, upward) and
        ''' ToBottom (positive). An empty chain gives 0 and 0.
        ''' </summary>
        Friend Overrides Sub ChainHeight(chain As Chain, ByRef ToTop As Integer, ByRef ToBottom As Integer, hEle As Integer, dEle As Integer, ScalingFactor As Single)
            Dim AheadUp As Integer = 0
            Dim BelowDown As Integer = 0
            Dim ahead As Boolean = True
            Dim LastHeight1 As Integer = 0
            Dim LastHeight2 As Integer = 0


            For Each el As CircuitElement In chain.ElementList
                Dim rect1 As Integer = 0 - CInt(hEle / 2)
                ' A description adds its measured text height to the element's lower extent.
                Dim rect2 As Integer = CInt(hEle / 2) + DescriptionHeight(el, ScalingFactor)

                If ahead Then
                    ' Same upward step as Drawchain: previous top extent, gap, and this branch's
                    ' lower extent.
                    AheadUp = AheadUp - (Math.Abs(LastHeight1) + dEle + Math.Abs(rect2))
                    LastHeight1 = rect1
                    ahead = False
                Else
                    BelowDown += Math.Abs(LastHeight2) + dEle + Math.Abs(rect1)
                    LastHeight2 = rect2
                    ahead = True
                End If
            Next

            ' Dazugehörige unterste Chain
            For Each subsubchain As Chain In chain.SubChains
                Dim rect1 As Integer = 0
                Dim rect2 As Integer = 0
                If ahead Then
                    subsubchain.ChainHeight(subsubchain, rect1, rect2, hEle, dEle, ScalingFactor)
                    AheadUp -= Math.Abs(LastHeight1) + dEle + Math.Abs(rect2)
                    LastHeight1 = rect1
                    ahead = False
                Else
                    subsubchain.ChainHeight(subsubchain, rect1, rect2, hEle, dEle, ScalingFactor)
                    BelowDown += Math.Abs(LastHeight2) + dEle + Math.Abs(rect1)
                    LastHeight2 = rect2
                    ahead = True
                End If

            Next
            ' Adds the outermost branches' far-side extents. With two 40-high elements and
            ' dEle=10: AheadUp=-30 and BelowDown=30, giving ToTop=-50 and ToBottom=50.
            ToTop = AheadUp - Math.Abs(LastHeight1)
            ToBottom = BelowDown + Math.Abs(LastHeight2)
        End Sub
        ''' <summary>
        ''' Sums the admittances of all elements and subchains and inverts the sum. Two branches of
        ''' 1e-3 S each give 1/(2e-3) = 500.
        ''' </summary>
        Friend Overrides Function ImpedanceRecursive(Frequency As Double, Parameters() As Double, ByRef pCount As Integer) As telnoVan.ComplexNumbers.Complex
            ' das pCount bleibt ansonsten immer dass die richtige zahl drinsteht.
            Dim Z As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(0, 0)
            For i As Integer = 0 To ElementList.Count - 1
                Dim el As CircuitElement = Me.ElementList(i)
                Dim t = el.InverseImpedance(Frequency, Parameters, pCount)
                Z += t
                ' Each element reads its slots from pCount, then pCount moves past them. Subchains
                ' advance pCount themselves through ByRef, so the array order must be elements
                ' first, then subchains.
                pCount += el.ParameterCount
            Next

            For i As Integer = 0 To SubChains.Count - 1
                ' Uses the subchain's admittance directly, so it adds to this chain's admittance
                ' without being inverted twice.
                Dim t = SubChains(i).InverseImpedanceRecursive(Frequency, Parameters, pCount)

                Z += t

            Next

            Return 1 / Z
        End Function
        ''' <summary>
        ''' The same admittance sum without the final inversion, so this chain can itself be added
        ''' inside an outer parallel chain.
        ''' </summary>
        Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Parameters() As Double, ByRef pCount As Integer) As telnoVan.ComplexNumbers.Complex
            ' das pCount bleibt ansonsten immer dass die richtige zahl drinsteht.
            Dim Z As telnoVan.ComplexNumbers.Complex = New telnoVan.ComplexNumbers.Complex(0, 0)
            For i As Integer = 0 To ElementList.Count - 1
                Dim el As CircuitElement = Me.ElementList(i)
                Dim t = el.InverseImpedance(Frequency, Parameters, pCount)
                Z += t
                pCount += el.ParameterCount
            Next

            For i As Integer = 0 To SubChains.Count - 1
                Dim t = SubChains(i).InverseImpedanceRecursive(Frequency, Parameters, pCount)

                Z += t

            Next

            Return Z
        End Function
    End Class
End Namespace
