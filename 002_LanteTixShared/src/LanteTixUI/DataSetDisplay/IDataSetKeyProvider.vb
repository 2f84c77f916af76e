Namespace LanteTixUI.DataSetDisplay
    ''' <summary>
    ''' Interface for classes that provide keys for 
    ''' given datasets
    ''' </summary>
    ''' <typeparam name="TData">Dataset type</typeparam>
    ''' <typeparam name="TKey">Key type</typeparam>
    Public Interface IDataSetKeyProvider(Of TData, TKey)
        ''' <summary>
        ''' Returns the key for a given dataset
        ''' </summary>
        Function GetKey(ByVal dataset As TData) As TKey

        ''' <summary>
        ''' Returns a string representation of the given key
        ''' </summary>
        Function KeyToString(ByVal key As TKey) As String
    End Interface
End Namespace
