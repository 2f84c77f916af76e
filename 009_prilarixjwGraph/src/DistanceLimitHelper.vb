''' <summary>
''' Decides whether a pixel point lies far enough from the previously kept one to be drawn,
''' measuring the gap in the way the chosen mode selects.
''' </summary>
Module DistanceLimitHelper

    Public Function IncludePoint(ByVal mode As DistanceLimitMode, ByVal limit As Double, ByVal x1 As Double?, ByVal y1 As Double?, ByVal x2 As Double, ByVal y2 As Double) As Boolean
        ' With no previous point, the first candidate is always kept.
        If Not x1.HasValue OrElse Not y1.HasValue Then
            Return True
        Else
            Dim dx As Double = x1.Value - x2
            Dim dy As Double = y1.Value - y2
            Dim d As Double
            Select Case mode

                Case DistanceLimitMode.NoLimit
                    Return True

                Case DistanceLimitMode.Euclidian
                    d = Math.Sqrt(dx * dx + dy * dy)

                Case DistanceLimitMode.XorYDistance
                    ' The smaller offset counts: dx 3 and dy -5 give 3.
                    d = Math.Min(Math.Abs(dx), Math.Abs(dy))

                Case DistanceLimitMode.XDistance
                    d = Math.Abs(dx)

                Case DistanceLimitMode.YDistance
                    d = Math.Abs(dy)
            End Select

            ' Strictly greater, so a gap equal to the limit drops the point.
            Return d > limit
        End If
    End Function

End Module
