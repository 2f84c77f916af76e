Namespace LanteTixUI.DataSetDisplay
    ''' <summary>
    ''' Provides methods to obtain a list of column names for a data set
    ''' that then are to be displayed.
    ''' </summary>
    Public Interface IColumnProvider(Of TData)
        ''' <summary>
        ''' Gets the list of columns associated with 
        ''' a list of datasets
        ''' </summary>
        Function GetColumns(ByVal datasets As IList(Of TData)) As IList(Of String)

        ''' <summary>
        ''' Gets the list of values for a given dataset corresponding 
        ''' to the given column names
        ''' </summary>
        ''' <param name="columns">List of columns to be returned</param>
        ''' <param name="dataset">Dataset</param>
        Function GetColumnValues(ByVal columns As IList(Of String), ByVal dataset As TData) As IList(Of String)
    End Interface
End Namespace
