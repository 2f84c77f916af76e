' Holds one integration window on the lnTau axis together with its computed areas, and wraps lists
' of such windows read-only. A window built from only its two borders carries NaN in both area
' fields, so Area stays NaN until a new instance is built from that window with calculated areas.
Namespace telnoVan.Impedance.DRTv2.Analyses.Integration
	''' <summary>
	''' Describes a single integration area.
	''' </summary>
	Public Structure IntegrationArea
		' LnTau1 and LnTau2 mark the borders of the area.
		Public ReadOnly LnTau1 As Double
		Public ReadOnly LnTau2 As Double
		Public ReadOnly RawArea As Double
		Public ReadOnly BaselineArea As Double
		''' <summary>
		''' Creates a new instance without calculated areas.
		''' </summary>
		Public Sub New(lnTau1 As Double, lnTau2 As Double)
			Me.LnTau1 = lnTau1
			Me.LnTau2 = lnTau2
			Me.RawArea = Double.NaN
			Me.BaselineArea = Double.NaN
		End Sub
		Public Sub New(sourceArea As IntegrationArea, rawArea As Double, baselineArea As Double)
			Me.LnTau1 = sourceArea.LnTau1
			Me.LnTau2 = sourceArea.LnTau2
			Me.RawArea = rawArea
			Me.BaselineArea = baselineArea
		End Sub
		Public Sub New(lnTau1 As Double, lnTau2 As Double, rawArea As Double, baselineArea As Double)
			Me.LnTau1 = lnTau1
			Me.LnTau2 = lnTau2
			Me.RawArea = rawArea
			Me.BaselineArea = baselineArea
		End Sub
		Public ReadOnly Property Area As Double
			Get
				' The baseline's sign is dropped, e.g. RawArea 5 with BaselineArea -1.5 gives 3.5,
				' the same as with +1.5.
				Return Me.RawArea - Math.Abs(Me.BaselineArea)
			End Get
		End Property
	End Structure
	Public Class IntegrationAreaCollection
		Inherits System.Collections.ObjectModel.ReadOnlyCollection(Of IntegrationArea)

		Public Sub New(list As IList(Of IntegrationArea))
			MyBase.New(list)
		End Sub
	End Class
End Namespace
