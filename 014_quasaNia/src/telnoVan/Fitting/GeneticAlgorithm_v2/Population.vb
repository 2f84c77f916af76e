' Declares an empty population type for comparable gene values.
Namespace telnoVan.Fitting.GeneticAlgorithm_v2

Public Class Population(Of T As IComparable)

End Class
End Namespace
