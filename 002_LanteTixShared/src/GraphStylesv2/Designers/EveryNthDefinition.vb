Namespace GraphStylesv2.Designers
''' <summary>
''' Immutable pair describing an index pattern that starts at Offset and then takes every Nth index
''' after it.
''' </summary>
Public Structure EveryNthDefinition
    Public ReadOnly Nth As Integer
    Public ReadOnly Offset As Integer

    Public Sub New(nth As Integer, offset As Integer)
        Me.Nth = nth
        Me.Offset = offset
    End Sub

    ''' <summary>
    ''' maxCount is inclusive: Nth 3, Offset 1, maxCount 7 gives 1, 4, 7.
    ''' </summary>
    Public Function GetIndizes(maxCount As Integer) As IList(Of Integer)
        Dim res As New List(Of Integer)
        ' Bounds and step are read once when the loop starts, and an Offset above maxCount returns
        ' an empty list, e.g. Offset 5 with maxCount 3.
        For i As Integer = Offset To maxCount Step Nth
            res.Add(i)
        Next
        Return res
    End Function
End Structure
End Namespace
