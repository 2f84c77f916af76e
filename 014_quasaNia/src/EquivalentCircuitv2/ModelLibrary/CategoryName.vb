' Wraps a category name and gives it a sort order in which the Favorites category comes first, the
' User-Defined category comes last, and every other name sorts by ordinary string comparison.
' Equality and hashing use the name alone, so two instances with the same name work as one key in
' a dictionary or set.
Namespace EquivalentCircuitv2.ModelLibrary
Public Class CategoryName
    Implements IComparable

    Public Const FavoritesName As String = "Favorites"
    Public Const UserDefinedName As String = "User-Defined"

    Public Property Name As String

    Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        ' A Nothing argument sorts before this instance.
        If obj Is Nothing Then
            Return 1
        End If
        ' The exact type must match, so a subclass instance is rejected too.
        If obj.GetType IsNot GetType(CategoryName) Then
            Throw New ArgumentException("Other object is not a CategoryName")
        Else
            Dim other As CategoryName = DirectCast(obj, CategoryName)
            ' Equal names are checked first, so Favorites against Favorites gives 0 and not -1;
            ' for example, Favorites against User-Defined returns -1 from the next branch.
            If Me.Name = other.Name Then
                Return 0
            ElseIf Me.Name = FavoritesName Then
                'Favorites is always at the beginning
                Return -1
            ElseIf other.Name = FavoritesName Then
                Return 1
            ElseIf Me.Name = UserDefinedName Then
                'User-defined is always at the end
                Return 1
            ElseIf other.Name = UserDefinedName Then
                Return -1
            Else
                'Sort alphabetically
                Return Me.Name.CompareTo(DirectCast(obj, CategoryName).Name)
            End If
        End If
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        If obj Is Nothing Then
            Return False
        End If
        ' Any argument that is not exactly a CategoryName throws ArgumentException here; it does
        ' not return False.
        If obj.GetType IsNot GetType(CategoryName) Then
            Throw New ArgumentException("Other object is not a CategoryName")
        Else
            Dim other As CategoryName = DirectCast(obj, CategoryName)
            Return Me.Name.Equals(other.Name)
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.Name.GetHashCode
    End Function

End Class
End Namespace
