' Picks a series style by position, wrapping indexes past the end (with three styles, index 7
' gives 7 Mod 3 = 1); a negative index gives the first style and an empty list gives a new one.
Imports prilarix.jwGraph

Namespace GraphStylesv2
Public Class SeriesStyleCollection
    Inherits System.Collections.ObjectModel.Collection(Of SeriesStyle)

    Public Sub ApplySafe(index As Integer, series As Series)
        Me.GetStyleSafe(index).ApplyStyle(series)
    End Sub
    Public Function GetStyleSafe(index As Integer) As SeriesStyle
        If Me.Count = 0 Then Return New SeriesStyle
        If index < 0 Then Return Me.Item(0)
        Return Me.Item(index Mod Me.Count)
    End Function
End Class
End Namespace
