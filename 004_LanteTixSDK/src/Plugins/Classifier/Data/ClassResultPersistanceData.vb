Imports LanteTix_SDK.Common

Namespace Plugins.Classifier.Data
	''' <summary>
	''' Data that needs to be persisted for a class
	''' </summary>
	Public Class ClassResultPersistanceData

		''' <summary>
		''' Model description
		''' </summary>
		Public Property Model As String = String.Empty
		''' <summary>
		''' Parameter list
		''' </summary>
		Public Property Parameters As New FitparameterCollection
		''' <summary>
		''' For grid with real and imaginary columns
		''' </summary>
		Public Property FitCurve As New EISDatapointCollection
		''' <summary>
		''' Every member starts non-null (empty string or empty collection), so a freshly created
		''' instance can be used without null checks.
		''' </summary>
		Public Property PersistenceValues As New System.Collections.Generic.List(Of PersistenceKeyValuePair) ' Values to be persisted

	End Class
End Namespace
