Namespace telnoVan.Calculations3D
    Public Structure Point2D
        Property X As Double
        Property Y As Double
        Public Sub New(ByVal X As Double, ByVal Y As Double)
            Me.X = X
            Me.Y = Y
        End Sub


        ''' <summary>
        ''' Returns True when this point comes before p2 going around center. Points with X &gt;=
        ''' center.X precede points left of it. Within one half, the cross product sign decides, and
        ''' collinear ties put the farther point first.
        ''' </summary>
        Public Function IsLessClockwise(p2 As Point2D, center As Point2D) As Boolean
            Dim p1 As Point2D = Me

            If (p1.X - center.X >= 0 AndAlso p2.X - center.X < 0) Then Return True
            If (p1.X - center.X < 0 AndAlso p2.X - center.X >= 0) Then Return False
            ' When both points lie on the vertical through center, the higher one comes first if
            ' either is at or above center. Otherwise the lower one does.
            If (p1.X - center.X = 0 AndAlso p2.X - center.X = 0) Then
                If (p1.Y - center.Y >= 0 OrElse p2.Y - center.Y >= 0) Then Return p1.Y > p2.Y
                Return p2.Y > p1.Y
            End If

            ' compute the cross product of vectors (center -> a) x (center -> b)
            Dim det As Double = (p1.X - center.X) * (p2.Y - center.Y) - (p2.X - center.X) * (p1.Y - center.Y)
            If det < 0 Then Return True
            If det > 0 Then Return False

            ' points a and b are on the same line from center check which point is closer to center
            Dim d1 As Double = (p1.X - center.X) * (p1.X - center.X) + (p1.Y - center.Y) * (p1.Y - center.Y)
            Dim d2 As Double = (p2.X - center.X) * (p2.X - center.X) + (p2.Y - center.Y) * (p2.Y - center.Y)
            Return d1 > d2
        End Function

        Public Overrides Function ToString() As String
            Return "{" & X.ToString & ", " & Y.ToString & "}"
        End Function
    End Structure
End Namespace
