' Wraps the computed integration windows in a read-only collection; a null list throws
' ArgumentNullException, so Areas is never Nothing after construction.
Namespace telnoVan.Impedance.DRTv2.Analyses.Integration
    Public Class IntegrationResult
        Inherits DRTAnalysisResultBase

		Public Sub New(areas As IList(Of IntegrationArea))
			MyBase.New()
			If (areas Is Nothing) Then Throw New ArgumentNullException("areas")
			Me._Areas = New IntegrationAreaCollection(areas)
		End Sub

		Private _Areas As IntegrationAreaCollection

		Public ReadOnly Property Areas As IntegrationAreaCollection
			Get
				Return Me._Areas
			End Get
		End Property

	End Class
End Namespace
