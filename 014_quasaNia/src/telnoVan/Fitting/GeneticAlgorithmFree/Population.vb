' Keeps a list of individuals, scores them all in parallel through the algorithm's fitness
' delegate, picks the fittest by lowest non-NaN fitness, and rebuilds itself around that best
' individual for an earthquake.
Namespace telnoVan.Fitting.GeneticAlgorithmFree

Public Class Population(Of T)

   Public Individuals As New List(Of Individual(Of T))

   Public Sub New()

   End Sub

   Public Sub New(ByVal Algorithm As Algorithm(Of T), ByVal PopulationSize As Integer)
      For ii As Integer = 1 To PopulationSize
         Individuals.Add(Individual(Of T).Create(Algorithm))
      Next
   End Sub

   Public Function GetFittest() As Individual(Of T)

      ' Infinities are included, so +Infinity can win when nothing is finite; Nothing is returned
      ' only when all fitnesses are NaN or the list is empty.
      Dim ll = (From I As Individual(Of T) In Individuals Where Not Double.IsNaN(I.Fitness) Select I Order By I.Fitness).ToList
      Return If(ll IsNot Nothing AndAlso ll.Count > 0, ll.First, Nothing)
   End Function

   Public Function GetAverageFitness() As Double
      ' Averages finite values only, e.g. 2, 4 and +Infinity give 3, and returns 0 when none are
      ' finite.
      Dim ll = (From I As Individual(Of T) In Individuals Where Not (Double.IsNaN(I.Fitness) Or Double.IsInfinity(I.Fitness)) Select I.Fitness).ToList
      Return If(ll IsNot Nothing AndAlso ll.Count > 0, ll.Average, 0)
   End Function

   Public ReadOnly Property Size() As Integer
      Get
         Return Individuals.Count
      End Get
   End Property


   Public Sub UpdateFitness(ByVal Algorithm As Algorithm(Of T))

      ' Each index is scored on its own parallel iteration, so Fitnessfunction may run
      ' concurrently; each iteration writes only its own individual.
      Parallel.For(0, Size, Sub(i As Integer)
                               Dim calculatedFitness = Algorithm.Fitnessfunction(Me.Individuals.Item(i))
                               Me.Individuals.Item(i).Fitness = calculatedFitness
                            End Sub)
   End Sub

   Public Sub Earthquake(ByVal Algorithm As Algorithm(Of T))
      ' Retain the best individual; mutate the others
      Dim fittest = GetFittest()
      Dim eq_count = Size
      Individuals.Clear()
      If fittest IsNot Nothing Then Individuals.Add(New Individual(Of T)(fittest.Genes.Clone))
      ' Fills back to the old size, e.g. 100 gives the kept copy plus 99 new individuals, all with
      ' Fitness 0 until rescored.
      For ii As Integer = Individuals.Count + 1 To eq_count
         Individuals.Add(Individual(Of T).Create(Algorithm))
      Next
   End Sub

End Class

End Namespace
