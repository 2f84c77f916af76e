' Holds the lambda optimiser result used for a fit; it is set once at construction and exposed
' read-only.
Namespace telnoVan.Impedance.DRTv2
	Public Class LambdaDetails

		Public Sub New(usedLambda As LambdaOptimizerResult)
			_UsedLambda = usedLambda
		End Sub

		Public ReadOnly Property UsedLambda() As LambdaOptimizerResult
			Get
				Return _UsedLambda
			End Get
		End Property
		Private _UsedLambda As LambdaOptimizerResult
	End Class
End Namespace
