Namespace Plugins

    ''' <summary>
    ''' Read-only dictionary that maps indices to start indices.
    ''' </summary>
    Public Class StartIndexDictionary
        Implements IReadOnlyDictionary(Of Integer, Integer)

        ''' <summary>
        ''' Created once in the constructor and never replaced; every read member forwards to it,
        ''' and only the two Internal methods change it.
        ''' </summary>
        Private ReadOnly source As Dictionary(Of Integer, Integer)

        Public Sub New()
            source = New Dictionary(Of Integer, Integer)
        End Sub

        ''' <summary>
        ''' A missing key throws KeyNotFoundException rather than returning zero, so use TryGetValue
        ''' or ContainsKey when the key may be absent.
        ''' </summary>
        Default Public ReadOnly Property Item(ByVal key As Integer) As Integer Implements IReadOnlyDictionary(Of Integer, Integer).Item
            Get
                Return source(key)
            End Get
        End Property

        Public ReadOnly Property Keys As IEnumerable(Of Integer) Implements IReadOnlyDictionary(Of Integer, Integer).Keys
            Get
                ' Returns the dictionary's own key view, so later InternalSetKeyValue or
                ' InternalClear calls show through it.
                Return source.Keys
            End Get
        End Property

        Public ReadOnly Property Values As IEnumerable(Of Integer) Implements IReadOnlyDictionary(Of Integer, Integer).Values
            Get
                Return source.Values
            End Get
        End Property

        Public ReadOnly Property Count As Integer Implements IReadOnlyCollection(Of KeyValuePair(Of Integer, Integer)).Count
            Get
                Return source.Count
            End Get
        End Property

        <Obsolete("Don't call this function. It is intended for internal use only.")>
        Public Sub InternalSetKeyValue(ByVal key As Integer, ByVal value As Integer)
            ' Add refuses duplicates: setting key 3 twice throws ArgumentException instead of
            ' overwriting, so call InternalClear before refilling.
            source.Add(key, value)
        End Sub

        <Obsolete("Don't call this function. It is intended for internal use only.")>
        Public Sub InternalClear()
            ' Empties the map so it can be refilled without duplicate-key errors.
            source.Clear()
        End Sub

        Public Function ContainsKey(ByVal key As Integer) As Boolean Implements IReadOnlyDictionary(Of Integer, Integer).ContainsKey
            Return source.ContainsKey(key)
        End Function

        Public Function TryGetValue(ByVal key As Integer, ByRef value As Integer) As Boolean Implements IReadOnlyDictionary(Of Integer, Integer).TryGetValue
            ' On a miss this returns False and sets value to 0, the Integer default.
            Return source.TryGetValue(key, value)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of KeyValuePair(Of Integer, Integer)) Implements IEnumerable(Of KeyValuePair(Of Integer, Integer)).GetEnumerator
            ' Changing entries through the Internal methods during enumeration makes the
            ' enumerator throw InvalidOperationException on its next step.
            Return source.GetEnumerator()
        End Function

        Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return source.GetEnumerator()
        End Function
    End Class

End Namespace
