' Keeps one generation of individuals and computes statistics over it, treating NaN fitness as
' missing. The second constructor fills the list with random, scored individuals. UpdateFitness
' rescores everyone in parallel without changing genes. Earthquake replaces all but the best
' individual with fresh random ones and keeps the size.
Imports System.Threading

Namespace telnoVan.Fitting.GeneticAlgorithm
    Public Class Population

        Private ReadOnly Parent As Algorithm
        Public ReadOnly Individuals As New List(Of Individual)

        Public Sub New(ByVal Parent As Algorithm)
            Me.Parent = Parent
        End Sub

        Public Sub New(ByVal Algorithm As Algorithm, ByVal PopulationSize As Integer, ByVal token As CancellationToken)
            For i = 1 To PopulationSize
                Individuals.Add(Individual.Create(Algorithm, token))
            Next
            Parent = Algorithm
        End Sub

        Public Function GetFittest() As Individual
            If Individuals Is Nothing Then Return Nothing
            ' Lowest non-NaN fitness wins, and strict < keeps the first of equal values: [NaN, 4,
            ' 2, 2] picks index 2. An empty list, all NaN, or all +Infinity returns Nothing, since
            ' no value is below the start value.
            Dim lindex = -1
            Dim m = Double.PositiveInfinity
            For i = 0 To Individuals.Count - 1
                If Not Double.IsNaN(Individuals(i).Fitness) AndAlso Individuals(i).Fitness < m Then
                    lindex = i
                    m = Individuals(i).Fitness
                End If
            Next
            If lindex = -1 Then Return Nothing
            Return Individuals(lindex)
        End Function

        Public Function GetAverageFitness() As Double
            Dim lSum As Double = 0
            Dim lCount As Integer = 0
            For i = 0 To Individuals.Count - 1
                If Not Double.IsNaN(Individuals(i).Fitness) Then
                    lSum += Individuals(i).Fitness
                    lCount += 1
                End If
            Next
            ' Mean over non-NaN values only: [1, NaN, 3] gives 2.
            If lCount > 0 Then
                Return lSum / lCount
            Else
                Return Double.NaN
            End If
        End Function

        Public Function GetMedianFitness() As Double
            ' The default Double ordering here places NaN first, unlike CompareTo. Index
            ' (Count-1)\2 takes the lower middle: 4 items give index 1 and 5 give index 2. An
            ' empty list still yields index 0, so at least one individual is required.
            Dim lIndividualsSorted = (From i In Individuals Order By i.Fitness).ToList
            Return lIndividualsSorted((lIndividualsSorted.Count - 1) \ 2).Fitness
        End Function

        Public ReadOnly Property Size() As Integer
            Get
                Return Individuals.Count
            End Get
        End Property

        Public Sub UpdateFitness(ByVal Algorithm As Algorithm, token As CancellationToken)
            Dim option1 As New ParallelOptions With {.CancellationToken = token}
            ' Each iteration touches only its own individual, but FitnessFunction runs
            ' concurrently and must allow that. A cancelled token makes Parallel.For raise
            ' OperationCanceledException.
            Parallel.For(0, Size, option1, Sub(i)
                                               ' Calculate new fitness for individual
                                               Dim newGenes = Individuals(i).Genes
                                               Dim newFitness = Algorithm.FitnessFunction(newGenes, token)
                                               ' Update individual
                                               Individuals(i).SetGenes(newGenes, newFitness)
                                           End Sub)
        End Sub

        Public Sub Earthquake(ByVal Algorithm As Algorithm, ByVal token As CancellationToken)
            ' The fittest must be found and Size read before Clear empties the list both depend
            ' on.
            Dim fittest = GetFittest()

            Dim N = Size
            Individuals.Clear()

            If fittest IsNot Nothing Then Individuals.Add(fittest)
            ' Starting past the current count keeps the size at N: with the fittest kept and N=10,
            ' the loop runs from 2 to 10 and adds nine new individuals.
            For i = Individuals.Count + 1 To N
                Individuals.Add(Individual.Create(Algorithm, token))
            Next

        End Sub
    End Class

End Namespace
