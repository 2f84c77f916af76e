' Static geometry helpers for drawing point markers and for intersecting and touching circles and
' rotated ellipses. The intersection functions turn a two-point Line into slope-intercept form y =
' m x + b. They substitute it into the shape's equation and evaluate both quadratic roots in
' closed form. Roots that come out NaN or infinite are dropped, so the returned array holds zero,
' one or two points. GetEllipseTangent uses RotatePoint to move a point into the ellipse's
' unrotated frame, builds the tangent there and rotates it back, so RotatePoint's sign must stay
' the counterpart of the ellipse rotation used here. All angles are in radians.
Imports System.Math
Imports System.Drawing.Color, System.Runtime.InteropServices, System.Drawing.Imaging

Namespace ImageProcessing
    Public Class ImageTools

        ''' <summary>
        ''' Marker edge in pixels; an odd value puts the centre on a whole pixel, with 5 pixels on
        ''' each side for the value 11.
        ''' </summary>
        Public Const PointBoxSize = 11

        Public Shared Sub DrawPoint(g As Graphics, x As Double, y As Double, col As Color)
            ' Half-width rounded down: Int(11 / 2) gives 5, so the square spans x - 5 to x + 5 and
            ' the cross arms reach the same edges.
            Dim dx As Integer = Int(PointBoxSize / 2)
            Dim p As New PointF(x, y)
            Using pen As New Pen(col)
                ' Width PointBoxSize - 1 = 10 starting at x - 5 ends at x + 5, matching the ends
                ' of the cross arms.
                g.DrawRectangle(pen, p.X - dx, p.Y - dx, PointBoxSize - 1, PointBoxSize - 1)
                g.DrawLine(pen, p.X, p.Y - dx, p.X, p.Y + dx)
                g.DrawLine(pen, p.X - dx, p.Y, p.X + dx, p.Y)
            End Using
        End Sub


        ''' <summary>
        ''' Returns the points where the infinite line through the Line's two endpoints meets an
        ''' ellipse centred at (X, Y) with semi-axes RadiusA and RadiusB, rotated by RotateAngle
        ''' radians. A line that misses gives an empty array, and a tangent line gives the same
        ''' point twice because both roots are kept when the discriminant is zero.
        ''' </summary>
        Public Shared Function GetIntersectionEllipse(elli As Ellipse, line As Line) As PointF()

            ' Slope from the two endpoints; equal X values make m infinite or NaN, and that value
            ' flows into both root formulas below.
            Dim m As Double = (line.Y1 - line.Y2) / (line.X1 - line.X2)
            ' Intercept of y = m x + b taken from the second endpoint; the first endpoint gives
            ' the same value up to rounding.
            Dim b As Double = line.Y2 - m * line.X2
            Dim h = elli.X
            Dim k = elli.Y
            ' a is the semi-axis along the ellipse's own x direction and ab the other one, because
            ' the name b already holds the line intercept.
            Dim a = elli.RadiusA
            Dim ab = elli.RadiusB
            Dim theta = elli.RotateAngle

            ' Both coordinates start as NaN, so a root that is never assigned is dropped by the
            ' finite test at the end.
            Dim x1 As Double = Double.NaN
            Dim y1 As Double = Double.NaN
            Try

                ' Written-out root of A x^2 + B x + C = 0: the repeated bracket in the denominator
                ' is A, the squared bracket under the root is B (the leading group is -B), the
                ' last bracket is C, and this line takes -sqrt. A equals -(ab^2 (cos + m sin)^2 +
                ' a^2 (sin - m cos)^2), which is negative for nonzero radii, so this root is the
                ' larger x. Worked case: centre (0, 0), a = 4, ab = 2, theta = 0, line through
                ' (-1, 0) and (1, 0): m = 0, b = 0, A = -4, B = 0, C = 64, sqrt(1024) = 32, x1 =
                ' -32 / -8 = 4.
                x1 = (2 * a ^ 2 * b * m * Cos(theta) ^ 2 - 2 * ab ^ 2 * h * Cos(theta) ^ 2 - 2 * a ^ 2 * m * k * Cos(theta) ^ 2 - 2 * a ^ 2 * b * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * Cos(theta) * Sin(theta) + 2 * a ^ 2 * m * h * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * h * Cos(theta) * Sin(theta) + 2 * a ^ 2 * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * k * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * m * Sin(theta) ^ 2 - 2 * a ^ 2 * h * Sin(theta) ^ 2 - 2 * ab ^ 2 * m * k * Sin(theta) ^ 2 - Math.Sqrt((-2 * a ^ 2 * b * m * Cos(theta) ^ 2 + 2 * ab ^ 2 * h * Cos(theta) ^ 2 + 2 * a ^ 2 * m * k * Cos(theta) ^ 2 + 2 * a ^ 2 * b * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * Cos(theta) * Sin(theta) - 2 * a ^ 2 * m * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * m * h * Cos(theta) * Sin(theta) - 2 * a ^ 2 * k * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * m * Sin(theta) ^ 2 + 2 * a ^ 2 * h * Sin(theta) ^ 2 + 2 * ab ^ 2 * m * k * Sin(theta) ^ 2) ^ 2 - 4 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) * (a ^ 2 * ab ^ 2 - a ^ 2 * b ^ 2 * Cos(theta) ^ 2 - ab ^ 2 * h ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * b * k * Cos(theta) ^ 2 - a ^ 2 * k ^ 2 * Cos(theta) ^ 2 - 2 * a ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * a ^ 2 * h * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * h * k * Cos(theta) * Sin(theta) - ab ^ 2 * b ^ 2 * Sin(theta) ^ 2 - a ^ 2 * h ^ 2 * Sin(theta) ^ 2 + 2 * ab ^ 2 * b * k * Sin(theta) ^ 2 - ab ^ 2 * k ^ 2 * Sin(theta) ^ 2))) / (2 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2))
                ' The long sum is b plus m times the x1 expression split term by term over A, so
                ' y1 equals m * x1 + b up to rounding. In the worked case every term carries m or
                ' b, giving y1 = 0.
                y1 = b + a ^ 2 * b * m ^ 2 * Cos(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m * h * Cos(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - a ^ 2 * m ^ 2 * k * Cos(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - a ^ 2 * b * m * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + ab ^ 2 * b * m * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + a ^ 2 * m ^ 2 * h * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m ^ 2 * h * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + a ^ 2 * m * k * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m * k * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + ab ^ 2 * b * m ^ 2 * Sin(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - a ^ 2 * m * h * Sin(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m ^ 2 * k * Sin(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - m * Math.Sqrt((-2 * a ^ 2 * b * m * Cos(theta) ^ 2 + 2 * ab ^ 2 * h * Cos(theta) ^ 2 + 2 * a ^ 2 * m * k * Cos(theta) ^ 2 + 2 * a ^ 2 * b * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * Cos(theta) * Sin(theta) - 2 * a ^ 2 * m * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * m * h * Cos(theta) * Sin(theta) - 2 * a ^ 2 * k * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * m * Sin(theta) ^ 2 + 2 * a ^ 2 * h * Sin(theta) ^ 2 + 2 * ab ^ 2 * m * k * Sin(theta) ^ 2) ^ 2 - 4 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) * (a ^ 2 * ab ^ 2 - a ^ 2 * b ^ 2 * Cos(theta) ^ 2 - ab ^ 2 * h ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * b * k * Cos(theta) ^ 2 - a ^ 2 * k ^ 2 * Cos(theta) ^ 2 - 2 * a ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * a ^ 2 * h * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * h * k * Cos(theta) * Sin(theta) - ab ^ 2 * b ^ 2 * Sin(theta) ^ 2 - a ^ 2 * h ^ 2 * Sin(theta) ^ 2 + 2 * ab ^ 2 * b * k * Sin(theta) ^ 2 - ab ^ 2 * k ^ 2 * Sin(theta) ^ 2)) / (2 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2))

            Catch
            End Try


            Dim x2 As Double = Double.NaN
            Dim y2 As Double = Double.NaN
            Try
                ' The same quadratic with +sqrt, giving the smaller x for nonzero radii; in the
                ' worked case x2 = 32 / -8 = -4.
                x2 = (2 * a ^ 2 * b * m * Cos(theta) ^ 2 - 2 * ab ^ 2 * h * Cos(theta) ^ 2 - 2 * a ^ 2 * m * k * Cos(theta) ^ 2 - 2 * a ^ 2 * b * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * Cos(theta) * Sin(theta) + 2 * a ^ 2 * m * h * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * h * Cos(theta) * Sin(theta) + 2 * a ^ 2 * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * k * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * m * Sin(theta) ^ 2 - 2 * a ^ 2 * h * Sin(theta) ^ 2 - 2 * ab ^ 2 * m * k * Sin(theta) ^ 2 + Math.Sqrt((-2 * a ^ 2 * b * m * Cos(theta) ^ 2 + 2 * ab ^ 2 * h * Cos(theta) ^ 2 + 2 * a ^ 2 * m * k * Cos(theta) ^ 2 + 2 * a ^ 2 * b * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * Cos(theta) * Sin(theta) - 2 * a ^ 2 * m * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * m * h * Cos(theta) * Sin(theta) - 2 * a ^ 2 * k * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * m * Sin(theta) ^ 2 + 2 * a ^ 2 * h * Sin(theta) ^ 2 + 2 * ab ^ 2 * m * k * Sin(theta) ^ 2) ^ 2 - 4 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) * (a ^ 2 * ab ^ 2 - a ^ 2 * b ^ 2 * Cos(theta) ^ 2 - ab ^ 2 * h ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * b * k * Cos(theta) ^ 2 - a ^ 2 * k ^ 2 * Cos(theta) ^ 2 - 2 * a ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * a ^ 2 * h * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * h * k * Cos(theta) * Sin(theta) - ab ^ 2 * b ^ 2 * Sin(theta) ^ 2 - a ^ 2 * h ^ 2 * Sin(theta) ^ 2 + 2 * ab ^ 2 * b * k * Sin(theta) ^ 2 - ab ^ 2 * k ^ 2 * Sin(theta) ^ 2))) / (2 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2))
                ' Equals m * x2 + b. The +m * sqrt term matches the +sqrt in x2.
                y2 = b + a ^ 2 * b * m ^ 2 * Cos(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m * h * Cos(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - a ^ 2 * m ^ 2 * k * Cos(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - a ^ 2 * b * m * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + ab ^ 2 * b * m * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + a ^ 2 * m ^ 2 * h * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m ^ 2 * h * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + a ^ 2 * m * k * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m * k * Cos(theta) * Sin(theta) / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + ab ^ 2 * b * m ^ 2 * Sin(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - a ^ 2 * m * h * Sin(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) - ab ^ 2 * m ^ 2 * k * Sin(theta) ^ 2 / (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) + m * Math.Sqrt((-2 * a ^ 2 * b * m * Cos(theta) ^ 2 + 2 * ab ^ 2 * h * Cos(theta) ^ 2 + 2 * a ^ 2 * m * k * Cos(theta) ^ 2 + 2 * a ^ 2 * b * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * Cos(theta) * Sin(theta) - 2 * a ^ 2 * m * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * m * h * Cos(theta) * Sin(theta) - 2 * a ^ 2 * k * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * b * m * Sin(theta) ^ 2 + 2 * a ^ 2 * h * Sin(theta) ^ 2 + 2 * ab ^ 2 * m * k * Sin(theta) ^ 2) ^ 2 - 4 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2) * (a ^ 2 * ab ^ 2 - a ^ 2 * b ^ 2 * Cos(theta) ^ 2 - ab ^ 2 * h ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * b * k * Cos(theta) ^ 2 - a ^ 2 * k ^ 2 * Cos(theta) ^ 2 - 2 * a ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * ab ^ 2 * b * h * Cos(theta) * Sin(theta) + 2 * a ^ 2 * h * k * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * h * k * Cos(theta) * Sin(theta) - ab ^ 2 * b ^ 2 * Sin(theta) ^ 2 - a ^ 2 * h ^ 2 * Sin(theta) ^ 2 + 2 * ab ^ 2 * b * k * Sin(theta) ^ 2 - ab ^ 2 * k ^ 2 * Sin(theta) ^ 2)) / (2 * (-ab ^ 2 * Cos(theta) ^ 2 - a ^ 2 * m ^ 2 * Cos(theta) ^ 2 + 2 * a ^ 2 * m * Cos(theta) * Sin(theta) - 2 * ab ^ 2 * m * Cos(theta) * Sin(theta) - a ^ 2 * Sin(theta) ^ 2 - ab ^ 2 * m ^ 2 * Sin(theta) ^ 2))


            Catch

            End Try

            Dim rv As New List(Of PointF)
            ' Only x is tested. A negative discriminant makes Math.Sqrt return NaN, so a line that
            ' misses the ellipse adds no point.
            If Not (Double.IsNaN(x1) OrElse Double.IsInfinity(x1)) Then rv.Add(New PointF(x1, y1))
            If Not (Double.IsNaN(x2) OrElse Double.IsInfinity(x2)) Then rv.Add(New PointF(x2, y2))

            Return rv.ToArray



        End Function

        ''' <summary>
        ''' Rotates (x, y) in place about the origin by angle radians using the standard rotation
        ''' matrix. For example, (1, 0) rotated by Pi / 2 becomes about (0, 1), which looks like a
        ''' clockwise turn on a y-down bitmap.
        ''' </summary>
        Public Shared Sub RotatePoint(ByRef x As Double, ByRef y As Double, ByVal angle As Double)
            ' Both new values are computed before either is assigned, because x and y are ByRef
            ' and overwriting x first would change yprime.
            Dim xprime As Double = x * Cos(angle) - y * Sin(angle)
            Dim yprime As Double = x * Sin(angle) + y * Cos(angle)
            x = xprime
            y = yprime
        End Sub

        ''' <summary>
        ''' Returns through Slope and Intercept the tangent y = Slope x + Intercept of the rotated
        ''' ellipse at p, which is expected to lie on the ellipse. Where that tangent is vertical,
        ''' the outputs become infinite or NaN.
        ''' </summary>
        Public Shared Sub GetEllipseTangent(ByVal elli As Ellipse, ByVal p As PointF, ByRef Slope As Double, ByRef Intercept As Double)

            Dim h As Double = elli.X
            Dim k As Double = elli.Y
            Dim theta As Double = elli.RotateAngle

            Dim x0, y0 As Double
            ' Shift p so the ellipse centre becomes the origin, which is needed before the
            ' rotation by -theta undoes the ellipse's tilt.
            x0 = p.X - h
            y0 = p.Y - k
            ' translate to rotated coodinate system
            RotatePoint(x0, y0, -theta)

            ' tangent line in rotated coordinate system
            Dim a As Double = elli.RadiusA
            Dim b As Double = elli.RadiusB
            ' Any two distinct x values describe the same line; -5 and 5 are only sample points,
            ' and each is rotated back together with its y.
            Dim x1 As Double = -5.0
            Dim x2 As Double = 5.0
            ' Tangent of an axis-aligned ellipse at (x0, y0), from x x0 / a^2 + y y0 / b^2 = 1
            ' solved for y. When y0 = 0 (p at an end of the RadiusA axis), this divides by zero.
            ' Example: a = b = 5, theta = 0, p = (0, 5) gives y1 = y2 = 5, so Slope 0 and
            ' Intercept 5.
            Dim y1 As Double = (b ^ 2) * (a ^ 2 - x1 * x0) / ((a ^ 2) * y0)
            Dim y2 As Double = (b ^ 2) * (a ^ 2 - x2 * x0) / ((a ^ 2) * y0)
            'rotate and translate back to original coordinate system
            RotatePoint(x1, y1, theta)
            RotatePoint(x2, y2, theta)
            ' Translating back after the rotation reverses the forward order of translate then
            ' rotate.
            x1 += h
            x2 += h
            y1 += k
            y2 += k


            ' Compute the slope and intercept 
            Slope = (y1 - y2) / (x1 - x2)
            ' The intercept comes from the first rotated sample; the second sample lies on the
            ' same line.
            Intercept = y1 - Slope * x1


        End Sub



        '        https://www.geeksforgeeks.org/program-for-point-of-intersection-of-two-lines/

        Public Shared Function GetIntersectionCircle(circ As Circle, line As Line) As PointF()

            ' Same two-point slope and intercept as in the ellipse case, with the same effect for
            ' equal X values.
            Dim m As Double = (line.Y1 - line.Y2) / (line.X1 - line.X2)
            Dim b As Double = line.Y2 - m * line.X2
            Dim h = circ.X
            Dim k = circ.Y
            Dim r = circ.Radius

            Dim x1 As Double = Double.NaN
            Try
                ' Substituting y = m x + b into (x - h)^2 + (y - k)^2 = r^2 gives a quadratic with
                ' leading term (1 + m^2), which is always positive, so this minus root is the
                ' smaller x. Example: centre (0, 0), r = 5, line through (-1, 0) and (1, 0): m =
                ' 0, b = 0, sqrt(25) = 5, x1 = -5 and x2 = 5.
                x1 = (-b * m + h + m * k - Math.Sqrt(-b ^ 2 + r ^ 2 + m ^ 2 * r ^ 2 - 2 * b * m * h - m ^ 2 * h ^ 2 + 2 * b * k + 2 * m * h * k - k ^ 2)) / (1 + m ^ 2)
            Catch
            End Try

            Dim x2 As Double = Double.NaN
            Try
                x2 = (-b * m + h + m * k + Math.Sqrt(-b ^ 2 + r ^ 2 + m ^ 2 * r ^ 2 - 2 * b * m * h - m ^ 2 * h ^ 2 + 2 * b * k + 2 * m * h * k - k ^ 2)) / (1 + m ^ 2)
            Catch ex As Exception

            End Try

            Dim rv As New List(Of PointF)
            ' y is computed from the line only once x is known to be finite. A miss makes
            ' Math.Sqrt return NaN and skips both points.
            If Not (Double.IsNaN(x1) OrElse Double.IsInfinity(x1)) Then
                Dim y1 As Double = m * x1 + b
                rv.Add(New PointF(x1, y1))
            End If
            If Not (Double.IsNaN(x2) OrElse Double.IsInfinity(x2)) Then
                Dim y2 As Double = m * x2 + b
                rv.Add(New PointF(x2, y2))
            End If

            Return rv.ToArray

        End Function

    End Class

End Namespace
