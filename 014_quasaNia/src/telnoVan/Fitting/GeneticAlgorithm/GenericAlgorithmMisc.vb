' Declares the callback signatures the genetic algorithm plugs in: a stop test, a cancellable
' fitness score for a gene list, a random value per gene index, and a cancellable refinement that
' returns new genes.
Imports System.Threading

Namespace telnoVan.Fitting.GeneticAlgorithm
    Public Class GenericAlgorithmMisc

        Public Delegate Function deleCancellation(ByVal Algorithm As Algorithm) As Boolean
        Public Delegate Function deleFitnessFunction(ByVal genes As IReadOnlyCollection(Of Double), ByVal token As CancellationToken) As Double
        Public Delegate Function deleCreateRandomGene(ByVal Index As Integer) As Double
        Public Delegate Function deleRefinementFunction(ByVal Indiv As Individual, ByVal token As CancellationToken) As IReadOnlyCollection(Of Double)

    End Class

End Namespace
