' Holds one candidate's genes and its last computed fitness. It orders candidates by ascending
' fitness with NaN last, so sorting a population puts the best first.
Namespace telnoVan.Fitting.GeneticAlgorithmFree

Public Class Individual(Of T)
   Implements IComparable(Of Individual(Of T))

   ' Fitness = value of array
   Public Fitness As Double = 0

   ' Genes = elements of array
   Public Genes() As T

   Public Sub New()

   End Sub

   Public Sub New(ByVal Genes() As T)
      ' Copies the array, so later writes to the caller's array do not reach this individual.
      Me.Genes = Genes.Clone
      Me.Fitness = 0
   End Sub


   Public Shared Function Create(ByVal Algorithm As Algorithm(Of T)) As Individual(Of T)
      Dim L As New List(Of T)
      For ii As Integer = 0 To Algorithm.nGenes - 1
         L.Add(Algorithm.RandomgeneFunction(ii))
      Next
      Return New Individual(Of T) With {.Genes = L.ToArray, .Fitness = 0}
   End Function


   ''' <summary>
   ''' Fitnesses 3, NaN and 1 sort to 1, 3, NaN, and +Infinity sorts after every finite value but
   ''' before NaN.
   ''' </summary>
   Public Function CompareTo(ByVal other As Individual(Of T)) As Integer Implements System.IComparable(Of Individual(Of T)).CompareTo

      Dim thisNa = Double.IsNaN(Me.Fitness)
      Dim thatNa = Double.IsNaN(other.Fitness)
      If thisNa AndAlso thatNa Then
         Return 0
      ElseIf thatNa OrElse Me.Fitness < other.Fitness Then
         Return -1
      ElseIf thisNa OrElse Me.Fitness > other.Fitness Then
         Return 1
      Else
         Return 0
      End If

   End Function
End Class

End Namespace
