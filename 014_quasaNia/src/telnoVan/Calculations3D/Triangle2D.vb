' Holds a triangle of three 2D points and answers whether a point lies inside the triangle or
' inside its circumcircle. Vertices are reordered around the circumcentre using
' Point2D.IsLessClockwise. Both the constructor and CircumContainsPoint reorder before use,
' because the circumcircle test's sign depends on the vertex order.
Imports quasaNia.telnoVan.MatrixOperations
Namespace telnoVan.Calculations3D
    Public Structure Triangle2D
        Property A As Point2D
        Property B As Point2D
        Property C As Point2D

        Public Sub New(ByVal A As Point2D, ByVal B As Point2D, ByVal C As Point2D)
            Me.A = A
            Me.B = B
            Me.C = C
            SortCCW()
        End Sub

        Public Sub SortCW()
            Dim centre As Point2D = FindCenter()
            ' B and C are swapped unless B precedes both A and C according to IsLessClockwise.
            If Not B.IsLessClockwise(A, centre) OrElse Not B.IsLessClockwise(C, centre) Then
                Dim tmp As Point2D = B
                B = C
                C = tmp
            End If
        End Sub

        'IsLessClockwise is ANTI-clockwise
        Public Sub SortCCW()
            Dim centre As Point2D = FindCenter()

            ' B and C are swapped only when B precedes both A and C. Every other case leaves the
            ' order unchanged.
            If B.IsLessClockwise(A, centre) = False Then
                Return
            End If
            If B.IsLessClockwise(C, centre) = False Then
                Return
            End If
            Dim tmp As Point2D = B
            B = C
            C = tmp
        End Sub
        Private Function FindCenter() As Point2D
            ' The centre is the circumcentre, found by intersecting the perpendicular bisectors of
            ' AB and BC in determinant form.
            Dim d As Double = 2 * (A.X * (B.Y - C.Y) + B.X * (C.Y - A.Y) + C.X * (A.Y - B.Y))
            ' For collinear points d is 0, and the Double division then yields infinite or NaN
            ' coordinates.
            Dim sA As Double = A.X * A.X + A.Y * A.Y
            Dim sB As Double = B.X * B.X + B.Y * B.Y
            Dim sC As Double = C.X * C.X + C.Y * C.Y

            Dim c_x As Double = (sA * (B.Y - C.Y) + sB * (C.Y - A.Y) + sC * (A.Y - B.Y)) / d
            Dim c_y As Double = (sA * (C.X - B.X) + sB * (A.X - C.X) + sC * (B.X - A.X)) / d
            Return New Point2D(c_x, c_y)
        End Function
        Public Function CircumContainsPoint(p As Point2D) As Boolean
            SortCCW()
            Dim dataA = {A.X, A.Y, A.X * A.X + A.Y * A.Y, 1}
            Dim dataB = {B.X, B.Y, B.X * B.X + B.Y * B.Y, 1}
            Dim dataC = {C.X, C.Y, C.X * C.X + C.Y * C.Y, 1}
            Dim dataP = {p.X, p.Y, p.X * p.X + p.Y * p.Y, 1}
            Dim m As New Matrix({dataA, dataB, dataC, dataP})
            ' Incircle determinant with rows (x, y, x²+y², 1). A point exactly on the circle gives
            ' 0 and counts as outside.
            Return m.Determinant > 0
        End Function
        Public Function ContainsPoint(p As Point2D) As Boolean
            'http://www.blackpawn.com/texts/pointinpoly/
            Dim Ax As Double = A.X
            Dim Ay As Double = A.Y
            Dim Bx As Double = B.X
            Dim By As Double = B.Y
            Dim Cx As Double = C.X
            Dim Cy As Double = C.Y
            Dim Px As Double = p.X
            Dim Py As Double = p.Y

            ' Det is half the signed area. s is the barycentric weight of B, t that of C, and 1 -
            ' s - t that of A. For A(0,0), B(1,0), C(0,1) and P(0.25,0.25): Det = 0.5, s = t =
            ' 0.25 and 1 - s - t = 0.5, so P is inside. Points on an edge count as outside.
            Dim Det As Double = 0.5 * (-By * Cx + Ay * (-Bx + Cx) + Ax * (By - Cy) + Bx * Cy)
            Dim s As Double = 1 / (2 * Det) * (Ay * Cx - Ax * Cy + (Cy - Ay) * Px + (Ax - Cx) * Py)
            Dim t As Double = 1 / (2 * Det) * (Ax * By - Ay * Bx + (Ay - By) * Px + (Bx - Ax) * Py)

            If s > 0 AndAlso t > 0 AndAlso 1 - s - t > 0 Then Return True
            Return False
        End Function
        Public Overrides Function ToString() As String
            Return A.ToString() & " -> " & B.ToString() & " -> " & C.ToString
        End Function
    End Structure

End Namespace
