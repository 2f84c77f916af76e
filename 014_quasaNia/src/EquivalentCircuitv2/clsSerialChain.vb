' Represents a series chain in an equivalent circuit: direct elements and nested chains connected
' end to end, whose impedances add. Create picks a specialised subclass from the element and
' sub-chain counts. Drawing, length, impedance, string form and string position all visit the
' direct elements first, then the sub-chains in list order. The ByRef parameter cursor, element
' counter and string offsets depend on that shared order.
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Text
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.GeneralTools

Namespace EquivalentCircuitv2
	Public Class clsSerialChain
		Inherits Chain
		
		''' <summary>
		''' Protected, so instances are made through Create.
		''' </summary>
		Protected Sub New(elements As IReadOnlyList(Of CircuitElement), subChains As IReadOnlyList(Of Chain))
			MyBase.New(elements, subChains)
		End Sub
		Public Shared Function Create(elements As IReadOnlyList(Of CircuitElement), subChains As IReadOnlyList(Of Chain)) As clsSerialChain
			' One element alone, several elements only, sub-chains only and an empty chain each
			' get their own type. Only a mix of at least one element and at least one sub-chain,
			' such as one element with two sub-chains, builds this class itself.
			If elements.Count = 1 AndAlso subChains.Count = 0 Then Return New clsSerialChainSingleElement(elements(0))
			If elements.Count > 1 AndAlso subChains.Count = 0 Then Return New clsSerialChainElementsOnly(elements)
			If elements.Count = 0 AndAlso subChains.Count > 0 Then Return New clsSerialChainChainsOnly(subChains)
			If elements.Count = 0 AndAlso subChains.Count = 0 Then Return New clsSerialChainZero()
			Return New clsSerialChain(elements, subChains)
		End Function
		Friend Overrides Sub Drawchain(g As Graphics, Cablepen As Pen, ElementBorder As Pen, startx As Integer, starty As Integer, hEle As Integer, wEle As Integer, wCable As Integer, dEle As Integer, NameFont As Font, HastoHasLength As Integer, BackBrush As Brush, CheckPoint As Point, ByRef EleAtPos As Integer, ByRef EleCounter As Integer, ScalingFactor As Single)
			' Elements are laid out left to right along starty, each preceded by a wCable segment,
			' then each sub-chain is drawn at the current x. EleCounter is shared ByRef across the
			' recursion, so it numbers elements in drawing order, and EleAtPos receives the number
			' of the element whose rectangle holds CheckPoint.
			Dim tmpx As Integer = startx 'x-Koordinate
			Dim tmpy As Integer = starty 'y Startpunkt Für alle Elemente diesselben
			Dim EleinChain As Integer = 0 'Anzahl an Elementen
			For Each ele As CircuitElement In Me.ElementList
				Dim wChain As Integer = wEle + wCable
				g.DrawLine(Cablepen, tmpx, tmpy, tmpx + wCable, tmpy)
				tmpx += wCable
				' The element rectangle is centred vertically on the wire.
				Dim ElementRect As New Rectangle(tmpx, tmpy - CInt(hEle / 2), wEle, hEle)
				ele.PaintElement(g, ScalingFactor, ElementRect, Cablepen, NameFont, BackBrush)
				'draw element description
				DrawElementDescription(ele, g, ScalingFactor, ElementRect)
				If ElementRect.Contains(CheckPoint) Then
					EleAtPos = EleCounter
				End If
				EleCounter += 1
				tmpx += wEle
				EleinChain += 1
			Next
			For Each ch As Chain In SubChains
				Dim chainlength As Integer = ch.Chainlength(wEle, wCable)
				' Sub-chains get a required length of 0, so they do not pad themselves; x then
				' advances by Chainlength, which must match what the sub-chain actually draws.
				ch.Drawchain(g, Cablepen, ElementBorder, tmpx, tmpy, hEle, wEle, wCable, dEle, NameFont, 0, BackBrush, CheckPoint, EleAtPos, EleCounter, ScalingFactor)
				tmpx = tmpx + chainlength
				EleinChain += 1
			Next
			'So nowthe serial chain has an endpoint. if it is shorter than all other chains
			'continiue with a whire until length is reached or length is automaticalle met
			If Math.Abs(tmpx - startx) < HastoHasLength Then
				' Pads with cable up to the requested length: with startx 10, tmpx 70 and
				' HastoHasLength 100, the line runs from 71 to 110.
				g.DrawLine(Cablepen, tmpx + 1, tmpy, tmpx + (HastoHasLength - Math.Abs(tmpx - startx)), tmpy)
				tmpx = tmpx + (HastoHasLength - Math.Abs(tmpx - startx))
			End If
		End Sub
		''' <summary>
		''' Sums the sub-chain lengths plus wEle+wKabel per direct element, matching Drawchain's x
		''' advances; two elements with wEle 40 and wKabel 10 give 100.
		''' </summary>
		Friend Overrides Function Chainlength(wEle As Integer, wKabel As Integer) As Integer
			Dim res As Integer = 0
			For Each ch As Chain In Me.SubChains
				res += ch.Chainlength(wEle, wKabel)
			Next
			res += Me.ElementList.Count * wEle + Me.ElementList.Count * wKabel
			Return res
		End Function
		Friend Overrides Sub ChainHeight(chain As Chain, ByRef ToTop As Integer, ByRef ToBottom As Integer, hEle As Integer, dEle As Integer, ScalingFactor As Single)
			' Measures the chain passed in, not necessarily this instance, relative to its wire:
			' ToTop is negative above the wire and ToBottom positive below it. Direct elements
			' reach ±hEle/2, and CInt rounds half to even, so hEle 25 gives 12 each way. The
			' tallest description is added below, and sub-chain extents widen the result by
			' minimum and maximum.
			Dim ToTop_tmp As Integer = 0
			Dim ToBottom_tmp As Integer = 0
			'zuerst die Höhe der an die SerialChain angehängten Elemente berechnen
			If chain.ElementList.Count > 0 Then
				ToBottom_tmp = CInt(hEle / 2)
				ToTop_tmp = -CInt(hEle / 2)
				'jetzt muss noch die Description mit einbezogen werden
				'hier wird nur die stärkste Description genommen und Übernommen
				Dim MaxDescHeight As Double = 0
				' A 1×1 bitmap supplies a Graphics object for text measurement without drawing
				' anything visible.
				Using tmpBitmap As New Bitmap(1, 1)
					Using tmpGraphics As Graphics = Graphics.FromImage(tmpBitmap)
						Dim tmpRenderer As New StyledTextRenderer.StyledTextRenderer
						MaxDescHeight = chain.ElementList.Max(Function(ele As CircuitElement) As Single
																  ' Elements without styles or with an empty
																  ' description contribute 0 to the maximum.
																  If ele.ElementStyles IsNot Nothing AndAlso Not String.IsNullOrEmpty(ele.ElementStyles.Description) Then
																	  Using myFont As New Font(ele.ElementStyles.DescriptionFontName, ele.ElementStyles.DescriptionFontSize * ScalingFactor, ele.ElementStyles.DescriptionFontStyle)
																		  'MeasureString doesn't lead to correct values
																		  'SatringFormat.GenericTypographic did not bring any difference
																		  'wie GDI+ wurde von Windows 10 an durch Direct2D ersetzt.
																		  'Daher können die Messungen manchmal daneben sein. Soweit ich das feststellen kann etwas zu hoch gemessen
																		  'ist allerdings bei verschiedenen Fonts unterschiedlich und nicht genauer ermittelbar.
																		  Dim mSize = tmpRenderer.MeasureStringBounds(tmpGraphics, ele.ElementStyles.Description, myFont)
																		  Return mSize.Height - mSize.Y
																	  End Using
																  Else
																	  Return 0
																  End If
															  End Function)
					End Using
				End Using
				ToBottom_tmp += CInt(MaxDescHeight)
			End If
			For Each subChain As Chain In chain.SubChains
				Dim ToTop_subchain As Integer = 0
				Dim ToBottom_subchain As Integer = 0
				subChain.ChainHeight(subChain, ToTop_subchain, ToBottom_subchain, hEle, dEle, ScalingFactor)
				If ToTop_subchain < ToTop_tmp Then ToTop_tmp = ToTop_subchain
				If ToBottom_subchain > ToBottom_tmp Then ToBottom_tmp = ToBottom_subchain
			Next
			ToTop = ToTop_tmp
			ToBottom = ToBottom_tmp
		End Sub
		Friend Overrides Function ImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
			'START PARTIAL - IIT reduce + -
			Dim Re As Double = 0
			Dim Im As Double = 0
			For n As Integer = 0 To ElementList.Count - 1
				Dim Ele As CircuitElement = ElementList.Item(n)
				Dim Z As Complex = Ele.Impedance(Frequency, Params, PCount)
				Re += Z.Real
				Im += Z.Imaginary
				PCount += Ele.ParameterCount
			Next
			For Each jChain As Chain In SubChains
				Dim Z As Complex = jChain.ImpedanceRecursive(Frequency, Params, PCount)
				Re += Z.Real
				Im += Z.Imaginary
			Next
			Return New Complex(Re, Im)
			'END PARTIAL
		End Function
		Friend Overrides Function InverseImpedanceRecursive(Frequency As Double, Params() As Double, ByRef PCount As Integer) As Complex
			'START PARTIAL - IIT reduce + -
			Dim Re As Double = 0
			Dim Im As Double = 0
			For n As Integer = 0 To ElementList.Count - 1
				Dim Ele As CircuitElement = ElementList.Item(n)
				Dim Z As Complex = Ele.Impedance(Frequency, Params, PCount)
				Re += Z.Real
				Im += Z.Imaginary
				PCount += Ele.ParameterCount
			Next
			For Each jChain As Chain In SubChains
				Dim Z As Complex = jChain.ImpedanceRecursive(Frequency, Params, PCount)
				Re += Z.Real
				Im += Z.Imaginary
			Next
			Return 1 / New Complex(Re, Im)
			'END PARTIAL
		End Function
		Public Overrides Function ToString() As String
			' A non-blank title becomes a {Title}_ prefix, element strings are concatenated
			' without separators, and sub-chains are joined with "-".
			Dim res As String = ""
			If Not String.IsNullOrWhiteSpace(Title) Then res = "{" & Title & "}_"
			For Each ele As CircuitElement In Me.ElementList
				res = res & ele.ToString
			Next
			For i As Integer = 0 To SubChains.Count - 1
				res = res & SubChains(i).ToString
				If i < SubChains.Count - 1 Then res = res & "-"
			Next
			
			Return res
		End Function
		Friend Overrides Sub CountStringLengthToElement(FindEleNum As Integer, ByRef StringLength As Integer, ByRef EleCount As Integer, ByRef FoundAt As Integer)
			' Walks in ToString's order to find where element number FindEleNum starts: each
			' element adds its Abbreviation length, each "-" between sub-chains adds 1, and
			' FoundAt takes the running length just before the matching element.
			For Each ele As CircuitElement In ElementList
				If EleCount = FindEleNum Then FoundAt = StringLength
				EleCount += 1
				StringLength += ele.Abbreviation.Length
			Next
			For i As Integer = 0 To SubChains.Count - 1
				SubChains.Item(i).CountStringLengthToElement(FindEleNum, StringLength, EleCount, FoundAt)
				If i < SubChains.Count - 1 Then StringLength += 1
			Next
		End Sub
	End Class
End Namespace
