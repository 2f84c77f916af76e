' Exposes a cancellable DRT calculation, a cancellable lambda cross-validation scoring that
' returns a read-only result collection, and a ProgressUpdate event.
Imports System.Threading
Namespace telnoVan.Impedance.DRTv2
Public Interface IDRTCalculator

    ''' <summary>
    ''' Calculate DRT
    ''' </summary>   
    Event ProgressUpdate As EventHandler(Of DRTProgressUpdateEventArgs)
    Function Calculate(cancel As CancellationToken) As DRTResult
    Function CalculateLambdaCVScores(lambda As Double, cancel As CancellationToken) As IReadOnlyCollection(Of LambdaOptimizerResult)

End Interface

End Namespace
