Namespace telnoVan.Fitting.GeneticAlgorithm_v2
''' <summary>
''' Allows the genetic algorithm to evolve to a global solution
''' May inherit from this and override methods to customise selection and breeding methods
''' </summary>
Public Class Algorithm(Of T As IComparable)

   Private _Generation As Integer
   Private _BestIndividual As Individual(Of T)
   Private _BestFitness As Double
   Private _FitnessFunction As Func(Of Individual(Of T), Double)

   Public Property Generation() As Integer
      Get
         Return _Generation
      End Get
      Set(ByVal value As Integer)
         _Generation = value
      End Set
   End Property

   Public Property BestIndividual() As Individual(Of T)
      Get
         Return _BestIndividual
      End Get
      Set(ByVal value As Individual(Of T))
         _BestIndividual = value
      End Set
   End Property

   Public Property BestFitness() As Double
      Get
         Return _BestFitness
      End Get
      Set(ByVal value As Double)
         _BestFitness = value
      End Set
   End Property

   ''' <summary>
   ''' Individual(Of T).Fitness calls this function whenever its cached value is stale.
   ''' </summary>
   Public Property FitnessFunction() As Func(Of Individual(Of T), Double)
      Get
         Return _FitnessFunction
      End Get
      Set(ByVal value As Func(Of Individual(Of T), Double))
         _FitnessFunction = value
      End Set
   End Property

End Class
End Namespace
