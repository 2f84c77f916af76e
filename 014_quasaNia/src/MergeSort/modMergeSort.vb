' Sorts arrays of doubles, integers, strings, tuples keyed on Item1, and rectangular jagged double
' arrays, ascending or descending, using one recursive merge sort over Object arrays. Each public
' typed wrapper returns early on Nothing or empty input. It then copies the elements into an
' Object array, calls Sort with one of the private comparison functions passed as a deleCompare,
' and writes the result back into the caller's array. Sort splits the array, recurses on both
' halves and replaces its ByRef argument with the array that MergeArrays builds. At each merge
' step the comparer decides whether the left item goes first.
Option Strict On
Option Explicit On

Namespace MergeSort
''' <summary>
'''   source https://www.geeksforgeeks.org/merge-sort/
''' </summary>
Public Module modMergeSort

	''' <summary>
	''' Comparer contract used by MergeArrays: a True result places o1, from the left half, ahead of
	''' o2, while False takes o2 first.
	''' </summary>
	Public Delegate Function deleCompare(o1 As Object, o2 As Object) As Boolean

	Private Function DblUp(o1 As Object, o2 As Object) As Boolean
		' Ascending order takes the left item only when it is strictly smaller after CDbl
		' conversion, so equal values return False.
		If CDbl(o1) < CDbl(o2) Then Return True
		Return False
	End Function

	Private Function DblDown(o1 As Object, o2 As Object) As Boolean
		If CDbl(o1) > CDbl(o2) Then Return True
		Return False
	End Function

	Private Function IntUp(o1 As Object, o2 As Object) As Boolean
		If CInt(o1) < CInt(o2) Then Return True
		Return False
	End Function

	Private Function IntDown(o1 As Object, o2 As Object) As Boolean
		' Descending counterpart of IntUp, where CInt must succeed on both arguments; SortIntDown
		' only ever passes boxed Integer values.
		If CInt(o1) > CInt(o2) Then Return True
		Return False
	End Function

	Private Function AofAofDblDown(o1 As Object, o2 As Object) As Boolean
		' Rows are compared only by their element 0, and the remaining elements of each Double()
		' travel along unchanged.
		If CType(o1, Double())(0) > CType(o2, Double())(0) Then Return True
		Return False
	End Function

	Private Function AofAofDblUp(o1 As Object, o2 As Object) As Boolean
		If CType(o1, Double())(0) < CType(o2, Double())(0) Then Return True
		Return False
	End Function

	Private Function TpleIntDown(o1 As Object, o2 As Object) As Boolean
		' Orders on Item1 only, and Item2 is carried as an untyped payload that is never compared.
		If CType(o1, Tuple(Of Integer, Object)).Item1 > CType(o2, Tuple(Of Integer, Object)).Item1 Then Return True
		Return False
	End Function

	Private Function TplInteUp(o1 As Object, o2 As Object) As Boolean
		If CType(o1, Tuple(Of Integer, Object)).Item1 < CType(o2, Tuple(Of Integer, Object)).Item1 Then Return True
		Return False
	End Function

	Private Function TpleDblDown(o1 As Object, o2 As Object) As Boolean
		If CType(o1, Tuple(Of Double, Object)).Item1 > CType(o2, Tuple(Of Double, Object)).Item1 Then Return True
		Return False
	End Function

	Private Function TplDbleUp(o1 As Object, o2 As Object) As Boolean
		If CType(o1, Tuple(Of Double, Object)).Item1 < CType(o2, Tuple(Of Double, Object)).Item1 Then Return True
		Return False
	End Function

	Private Function TpleStrDown(o1 As Object, o2 As Object) As Boolean
		' String-keyed tuples reuse the string comparers on Item1.
		Return ComparestringsDown(CType(o1, Tuple(Of String, Object)).Item1, CType(o2, Tuple(Of String, Object)).Item1)
	End Function

	Private Function TplStreUp(o1 As Object, o2 As Object) As Boolean
		Return ComparestringsUp(CType(o1, Tuple(Of String, Object)).Item1, CType(o2, Tuple(Of String, Object)).Item1)
	End Function

	Private Function ComparestringsUp(o1 As Object, o2 As Object) As Boolean
		Dim str1 As String = CStr(o1)
		Dim str2 As String = CStr(o2)
		For index As Integer = 0 To Math.Min(str1.Length, str2.Length) - 1
			' Compares the character codes from Asc position by position, and the first differing
			' position decides the result.
			If Asc(str1(index)) < Asc(str2(index)) Then Return True
			If Asc(str1(index)) > Asc(str2(index)) Then Return False
		Next
		' On a shared prefix the shorter or equal-length string goes first, e.g. "ab" vs "abc"
		' returns True, and equal strings also return True, so the left item is taken.
		If str1.Length <= str2.Length Then Return True Else Return False
	End Function

	Private Function ComparestringsDown(o1 As Object, o2 As Object) As Boolean
		Dim str1 As String = CStr(o1)
		Dim str2 As String = CStr(o2)
		For index As Integer = 0 To Math.Min(str1.Length, str2.Length) - 1
			If Asc(str1(index)) < Asc(str2(index)) Then Return False
			If Asc(str1(index)) > Asc(str2(index)) Then Return True
		Next
		' Descending mirror in which the longer string of a shared prefix goes first, e.g. "abc"
		' vs "ab" returns True, while equal strings return False.
		If str1.Length > str2.Length Then Return True Else Return False
	End Function

	''' <summary>Mergesort. Sorteert alle elementen van <paramref name="array"/>.</summary>
	Public Sub SortDblDown(ByRef array() As Double)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		' Elements are boxed into an Object array because Sort and the comparers work only on
		' Object, and Sort may replace arra with a new array through ByRef.
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf DblDown)
		For i As Integer = 0 To arra.Count - 1
			' Writes back element by element, so the caller's own array instance ends up holding
			' the sorted values.
			array(i) = CDbl(arra(i))
		Next
	End Sub

	Public Sub SortDblUp(ByRef array() As Double)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf DblUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CDbl(arra(i))
		Next
	End Sub

	Public Sub SortIntDown(ByRef array() As Integer)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf IntDown)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CInt(arra(i))
		Next
	End Sub

	Public Sub SortIntUp(ByRef array() As Integer)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf IntUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CInt(arra(i))
		Next
	End Sub

	Public Sub SortStrUp(ByRef array() As String)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf ComparestringsUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CStr(arra(i))
		Next
	End Sub

	Public Sub SortStrDown(ByRef array() As String)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf ComparestringsDown)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CStr(arra(i))
		Next
	End Sub

	Public Sub SortAofAofDoubleUp(ByRef array()() As Double)
		' Taken from row 0 before the Nothing checks; the short-circuiting If yields 0 when array
		' is Nothing or empty, so no missing row is indexed.
		Dim columnCount = If(array IsNot Nothing AndAlso array.Count() > 0, array(0).Count, 0)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		If columnCount = 0 Then Exit Sub
		' A jagged array whose rows differ in length is left untouched, and no error is raised.
		If array.Any(Function(x) x.Count <> columnCount) Then Exit Sub ' alle onderliggende arrays moeten de zelfde lengte hebben
		' The entries of the transposed array are what get sorted, each ordered by its element 0,
		' and the second TransposeArray result is what gets assigned to the ByRef parameter.
		array = GeneralTools.TransposeArray(array)
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf AofAofDblUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Double())
		Next i
		array = GeneralTools.TransposeArray(array)
	End Sub

	Public Sub SortAofAofDoubleDown(ByRef array()() As Double)
		Dim columnCount = If(array IsNot Nothing AndAlso array.Count() > 0, array(0).Count, 0)
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		If columnCount = 0 Then Exit Sub
		If array.Any(Function(x) x.Count <> columnCount) Then Exit Sub ' alle onderliggende arrays moeten de zelfde lengte hebben
		array = GeneralTools.TransposeArray(array)
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf AofAofDblDown)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Double())
		Next i
		array = GeneralTools.TransposeArray(array)
	End Sub

	Public Sub SortIntTpleDown(ByRef array() As Tuple(Of Integer, Object))
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf TpleIntDown)
		For i As Integer = 0 To arra.Count - 1
			' The tuples are reference types, so the same tuple objects come back and only their
			' order changes.
			array(i) = CType(arra(i), Tuple(Of Integer, Object))
		Next i
	End Sub

	Public Sub SortIntTpleUp(ByRef array() As Tuple(Of Integer, Object))
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf TplInteUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Tuple(Of Integer, Object))
		Next i
	End Sub

	Public Sub SortDblTpleDown(ByRef array() As Tuple(Of Double, Object))
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf TpleDblDown)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Tuple(Of Double, Object))
		Next i
	End Sub

	Public Sub SortDblTpleUp(ByRef array() As Tuple(Of Double, Object))
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf TplDbleUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Tuple(Of Double, Object))
		Next i
	End Sub

	Public Sub SortStrTpleDown(ByRef array() As Tuple(Of String, Object))
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf TpleStrDown)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Tuple(Of String, Object))
		Next i
	End Sub

	Public Sub SortStrTpleUp(ByRef array() As Tuple(Of String, Object))
		If array Is Nothing Then Exit Sub
		If array.Count() = 0 Then Exit Sub
		Dim arra(array.Count() - 1) As Object
		array.CopyTo(arra, 0)
		Sort(arra, AddressOf TplStreUp)
		For i As Integer = 0 To arra.Count - 1
			array(i) = CType(arra(i), Tuple(Of String, Object))
		Next i
	End Sub


	Public Sub Sort(ByRef arra() As Object, Comparer As deleCompare)
		' This Merge Sort code is referenced from 
		' http://www.geeksforgeeks.org/merge-sort/ 
		Dim Array = arra
		' Arrays of length 0 or 1 are already sorted and end the recursion, leaving arra
		' unchanged.
		If Array.Length > 1 Then


			' Split the array It in two halves
			Dim mid As Integer = CInt(Array.Length / 2)
			' mid comes from CInt(Length / 2), which rounds half to even: length 2 gives 1, 3
			' gives 2, 5 gives 2 and 7 gives 4. For any length above 1 both halves are non-empty.
			Dim leftArray(mid - 1) As Object
			For i As Integer = 0 To leftArray.Length - 1
				leftArray(i) = Array(i)
			Next

			Dim rightArray(Array.Length - mid - 1) As Object
			For i As Integer = mid To Array.Length - 1
				rightArray(i - mid) = Array(i)
			Next

			' Sort each of the two array halves recursively
			Sort(leftArray, Comparer)
			' Both halves are passed ByRef, so each half variable is replaced by its sorted array
			' before merging.
			Sort(rightArray, Comparer)

			' Merge halves to output array
			arra = MergeArrays(leftArray, rightArray, Comparer)
		End If
	End Sub

	''' <summary>
	''' Merges two arrays already ordered by Comparer into a new array of their combined length, and
	''' neither input is modified.
	''' </summary>
	Private Function MergeArrays(ByRef left() As Object, ByRef right() As Object, Comparer As deleCompare) As Object()
		' Create temp array to store the sorted items
		Dim mergedArray(left.Length + right.Length - 1) As Object
		Dim leftIndex As Integer = 0, rightIndex As Integer = 0, mergedIndex As Integer = 0

		' Loop until all items are put in output array
		While leftIndex < left.Length AndAlso rightIndex < right.Length
			' Put the smaller item in place
			If Comparer(left(leftIndex), right(rightIndex)) Then
				' Example with IntUp, left {1,4} and right {2,3}: 1 vs 2 takes 1, 4 vs 2 takes 2,
				' 4 vs 3 takes 3. Right is then exhausted and the tail loop appends 4, giving
				' {1,2,3,4}.
				mergedArray(mergedIndex) = left(leftIndex)
				leftIndex += 1
			Else
				mergedArray(mergedIndex) = right(rightIndex)
				rightIndex += 1
			End If
			mergedIndex += 1
		End While

		' Place any remaining items in output array
		While leftIndex < left.Length
			' At most one of the two tail loops can run, because the main loop stops as soon as
			' either side is used up.
			mergedArray(mergedIndex) = left(leftIndex)
			leftIndex += 1
			mergedIndex += 1
		End While

		While rightIndex < right.Length
			mergedArray(mergedIndex) = right(rightIndex)
			rightIndex += 1
			mergedIndex += 1
		End While

		Return mergedArray
	End Function



End Module
End Namespace
