Namespace telnoVan.Impedance.DRTv2.Analyses.Integration
	Public Class IntegrationSettings
		Inherits DRTAnalysisMethodSettingsBase

		''' <summary>
		''' Only the borders of each area are read; their order does not matter, since the analysis
		''' takes min and max.
		''' </summary>
		Public Sub New(areas As IList(Of IntegrationArea), subtractBaseline As Boolean)
			MyBase.New()
			If (areas Is Nothing) Then Throw New ArgumentNullException("areas")
			' Wrapped read-only, so the list cannot be changed through this object.
			Me._Areas = New IntegrationAreaCollection(areas)
			Me._SubtractBaseline = subtractBaseline
		End Sub

		Private _Areas As IntegrationAreaCollection
		Private _SubtractBaseline As Boolean

		Public ReadOnly Property Areas As IntegrationAreaCollection
			Get
				Return Me._Areas
			End Get
		End Property
		''' <summary>
		''' Specifies if the area delimited by the peaks in the data and the baseline which connects the given data points
		''' should be substracted from the result.
		''' </summary>
		''' <remarks>If multiple areas are given, their baselines will not be connected.</remarks>
		Public ReadOnly Property SubtractBaseline As Boolean
			Get
				Return Me._SubtractBaseline
			End Get
		End Property
	End Class
End Namespace
