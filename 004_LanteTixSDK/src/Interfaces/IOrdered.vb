Namespace Interfaces
''' <summary>
''' Represents an object that can be sorted.
''' </summary>
Public Interface IOrdered

    ''' <summary>
    ''' Index used to sort elements. It is advised to define a distinct SortIndex for each element.
    ''' </summary>
    ReadOnly Property SortIndex As Integer

End Interface
End Namespace
