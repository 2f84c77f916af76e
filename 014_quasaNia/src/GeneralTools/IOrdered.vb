' Exposes a read-only integer sort index for implementing objects.
Namespace GeneralTools
Public Interface IOrdered
    ReadOnly Property SortIndex As Integer
End Interface
End Namespace
