' Keeps EIS datapoints in a list ordered by ascending impedance frequency, for derived classes to
' build on. Add is the only public insertion path and places each item by binary search with the
' nested frequency comparer, so enumeration and CopyTo return points in that order. Contains and
' Remove ignore the comparer and use the list's default equality.
Imports System.Drawing
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions

Namespace Common
    Public MustInherit Class SortedEISDatapointList
        Implements ICollection(Of EISDatapoint)

        Private ReadOnly comparer As New FrequencyComparer
        ''' <summary>
        ''' Derived classes that write to this list directly must keep it sorted by frequency, or
        ''' Add's binary search gives wrong positions.
        ''' </summary>
        Protected ReadOnly baseList As New List(Of EISDatapoint)

        Private NotInheritable Class FrequencyComparer
            Implements IComparer(Of EISDatapoint)

            Public Function Compare(x As EISDatapoint, y As EISDatapoint) As Integer Implements IComparer(Of EISDatapoint).Compare
                Return x.Impedance.Frequency.CompareTo(y.Impedance.Frequency)
            End Function
        End Class

        Public ReadOnly Property Count As Integer Implements ICollection(Of EISDatapoint).Count
            Get
                Return baseList.Count
            End Get
        End Property

        Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of EISDatapoint).IsReadOnly
            Get
                Return False
            End Get
        End Property

        Public Sub Add(item As EISDatapoint) Implements ICollection(Of EISDatapoint).Add
            Dim index As Integer = baseList.BinarySearch(item, comparer)

            ' A point with an equal frequency is inserted at the matched position, next to
            ' existing points of that frequency.
            If index >= 0 Then
                baseList.Insert(index, item)
            Else
                ' Example: frequencies 10, 100, 1000 and adding 50 makes BinarySearch return the
                ' complement of 1, so Not gives index 1.
                Dim insertIndex As Integer = Not index

                If insertIndex = baseList.Count Then
                    baseList.Add(item)
                Else
                    baseList.Insert(insertIndex, item)
                End If
            End If
        End Sub

        Public Sub Clear() Implements ICollection(Of EISDatapoint).Clear
            baseList.Clear()
        End Sub

        Public Sub CopyTo(array() As EISDatapoint, arrayIndex As Integer) Implements ICollection(Of EISDatapoint).CopyTo
            baseList.CopyTo(array, arrayIndex)
        End Sub

        Public Function Contains(item As EISDatapoint) As Boolean Implements ICollection(Of EISDatapoint).Contains
            Return baseList.Contains(item)
        End Function

        Public Function Remove(item As EISDatapoint) As Boolean Implements ICollection(Of EISDatapoint).Remove
            Return baseList.Remove(item)
        End Function

        Public Function GetEnumerator() As IEnumerator(Of EISDatapoint) Implements IEnumerable(Of EISDatapoint).GetEnumerator
            Return baseList.GetEnumerator
        End Function

#Region "IEnumerable Support"

        Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator

            Return baseList.GetEnumerator
        End Function

#End Region


    End Class

End Namespace
