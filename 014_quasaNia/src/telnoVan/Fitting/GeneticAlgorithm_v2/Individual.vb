' Caches an individual's fitness: the first read computes it with the parent algorithm's
' FitnessFunction, later reads reuse it, and the setter overwrites it.
Namespace telnoVan.Fitting.GeneticAlgorithm_v2
Public Class Individual(Of T As IComparable)

   Private Parent As Algorithm(Of T)
   Private FitnessUptoDate As Boolean ' Has the individual changed since fitness was last evaluated?
   Private _Fitness As Double

   Public Property Fitness() As Double
      Get
         If FitnessUptoDate Then
         Else
            _Fitness = Parent.FitnessFunction(Me)
            FitnessUptoDate = True

         End If
         Return _Fitness
      End Get
      Set(ByVal value As Double)
         _Fitness = value
         FitnessUptoDate = True
      End Set
   End Property

End Class
End Namespace
