' Draws one data-point marker of a series centred on (X, Y), sized from the series marker size
' times a scaling factor. The size is first adjusted for each style family. Half of it becomes the
' radius R that every shape is laid out around. The series supplies a fill brush and border pen
' scaled by the same factor. Filled shapes are filled first and outlined second, and the dot
' variants add a small centre dot in the border colour.
Imports System.Drawing.Drawing2D
Imports SvgNet.SvgTypes
Imports prilarix.Tools
Imports System.Math

Public Class PointStyles

#Region "Public Shared Methods"
    ''' <summary>
    ''' Draws the point using the size of the series (Scaled by the scaling factor)
    ''' </summary>
    Public Shared Sub DrawPoint(ByRef g As SvgNet.SvgGdi.IGraphics, Series As Series, X As Double, Y As Double, ScalingFactor As Single)
        ' Example: MarkerSize 8 and ScalingFactor 1.5 give S = 12. A Diamond then becomes 15 (R =
        ' 7.5) and a Rectangle 10.8 (R = 5.4). Styles not listed below keep S unchanged.
        Dim S As Single = ScalingFactor * Series.MarkerSize
        Select Case Series.MarkerStyle
            Case Series.enumMarkerStyle.Circle, Series.enumMarkerStyle.DotCircle
                S *= 1.0F
            Case Series.enumMarkerStyle.Rectangle, Series.enumMarkerStyle.DotRectangle
                S *= 0.9F
            Case Series.enumMarkerStyle.Diamond, Series.enumMarkerStyle.DotDiamond
                S *= 1.25F
            Case Series.enumMarkerStyle.Cross
                S *= 1.0F
        End Select
        Dim R As Single = S / 2.0F
        ' Brush and pen are disposed when the Sub ends. Each fill is drawn before its border, so
        ' the outline stays visible on top of the fill.
        Using FillBrush As Brush = Series.GetMarkerBrush(ScalingFactor), PenBorder = Series.GetMarkerBorderPen(ScalingFactor)
            Select Case Series.MarkerStyle
                Case Series.enumMarkerStyle.Circle
                    g.FillEllipse(FillBrush, CSng(X - R), CSng(Y - R), S, S)
                    g.DrawEllipse(PenBorder, CSng(X - R), CSng(Y - R), S, S)
                Case Series.enumMarkerStyle.DotCircle
                    g.FillEllipse(FillBrush, CSng(X - R), CSng(Y - R), S, S)
                    g.DrawEllipse(PenBorder, CSng(X - R), CSng(Y - R), S, S)
                    ' The centre dot takes the border pen's colour; its diameter here is 2 ×
                    ' ScalingFactor, independent of the marker size.
                    Using DotBrush As Brush = New SolidBrush(PenBorder.Color)
                        Dim D As Single = ScalingFactor * 2.0F
                        g.FillEllipse(DotBrush, New RectangleF(CSng(X - D / 2.0F), CSng(Y - D / 2.0F), D, D))
                    End Using
                Case Series.enumMarkerStyle.Rectangle
                    g.FillRectangle(FillBrush, New RectangleF(CSng(X - R), CSng(Y - R), S, S))
                    g.DrawRectangle(PenBorder, CSng(X - R), CSng(Y - R), S, S)
                Case Series.enumMarkerStyle.DotRectangle
                    g.FillRectangle(FillBrush, New RectangleF(CSng(X - R), CSng(Y - R), S, S))
                    g.DrawRectangles(PenBorder, {New RectangleF(CSng(X - R), CSng(Y - R), S, S)})
                    Using DotBrush As Brush = New SolidBrush(PenBorder.Color)
                        ' The rectangle's dot is larger, 3 × ScalingFactor across.
                        Dim D As Single = ScalingFactor * 3.0F
                        g.FillEllipse(DotBrush, New RectangleF(CSng(X - D / 2.0F), CSng(Y - D / 2.0F), D, D))
                    End Using
                Case Series.enumMarkerStyle.Cross
                    ' The cross is the two diagonals of the S × S box, drawn with the border pen
                    ' only, so it has no fill.
                    g.DrawLine(PenBorder, CSng(X - R), CSng(Y - R), CSng(X + R), CSng(Y + R))
                    g.DrawLine(PenBorder, CSng(X - R), CSng(Y + R), CSng(X + R), CSng(Y - R))
                Case Series.enumMarkerStyle.Diamond
                    ' Corners sit at left, top, right and bottom, each R from the centre, so the
                    ' diamond spans S in both directions.
                    g.FillPolygon(FillBrush, {New System.Drawing.PointF(CSng(X - R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y + R))})
                    g.DrawPolygon(PenBorder, {New System.Drawing.PointF(CSng(X - R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y + R))})
                Case Series.enumMarkerStyle.Triangle
                    ' Screen Y grows downward, so Y - R is the top: the apex points up and the
                    ' base lies along the bottom edge of the box.
                    Dim tri = {New System.Drawing.PointF(CSng(X), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y + R)), New System.Drawing.PointF(CSng(X - R), CSng(Y + R))}
                    g.FillPolygon(FillBrush, tri)
                    g.DrawPolygon(PenBorder, tri)
                Case Series.enumMarkerStyle.TriangleUp_Filled, Series.enumMarkerStyle.TriangleDown_Filled, Series.enumMarkerStyle.TriangleLeft_Filled, Series.enumMarkerStyle.TriangleRight_Filled
                    ' The tip points the way the name says; the base is the opposite side of the box.
                    Dim d As Integer = Series.MarkerStyle - Series.enumMarkerStyle.TriangleUp_Filled
                    Dim tri As System.Drawing.PointF()
                    ' d is the style's offset from TriangleUp_Filled: 0 tips up, 1 down and 2
                    ' left; any other value takes the right-pointing case.
                    Select Case d
                        Case 0 : tri = {New System.Drawing.PointF(CSng(X), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y + R)), New System.Drawing.PointF(CSng(X - R), CSng(Y + R))}
                        Case 1 : tri = {New System.Drawing.PointF(CSng(X), CSng(Y + R)), New System.Drawing.PointF(CSng(X - R), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y - R))}
                        Case 2 : tri = {New System.Drawing.PointF(CSng(X - R), CSng(Y)), New System.Drawing.PointF(CSng(X + R), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y + R))}
                        Case Else : tri = {New System.Drawing.PointF(CSng(X + R), CSng(Y)), New System.Drawing.PointF(CSng(X - R), CSng(Y + R)), New System.Drawing.PointF(CSng(X - R), CSng(Y - R))}
                    End Select
                    g.FillPolygon(FillBrush, tri)
                    g.DrawPolygon(PenBorder, tri)
                Case Series.enumMarkerStyle.EquilateralTriangle
                    ' Corners on a circle of radius R around the point, one straight up.
                    Dim eq(2) As System.Drawing.PointF
                    For k = 0 To 2
                        ' Angle -PI/2 points straight up on screen, and the corners follow in
                        ' steps of 120°. With R = 5 they are (X, Y-5), (X+4.33, Y+2.5) and
                        ' (X-4.33, Y+2.5).
                        Dim a As Double = -PI / 2 + k * 2 * PI / 3
                        eq(k) = New System.Drawing.PointF(CSng(X + R * Cos(a)), CSng(Y + R * Sin(a)))
                    Next
                    g.FillPolygon(FillBrush, eq)
                    g.DrawPolygon(PenBorder, eq)
                ' An open circle draws only the border, leaving the interior transparent.
                Case Series.enumMarkerStyle.CircleOpen
                    g.DrawEllipse(PenBorder, CSng(X - R), CSng(Y - R), S, S)
                Case Series.enumMarkerStyle.XCircle
                    g.FillEllipse(FillBrush, CSng(X - R), CSng(Y - R), S, S)
                    g.DrawEllipse(PenBorder, CSng(X - R), CSng(Y - R), S, S)
                    ' 0.7071 is about cos 45°, so the cross lines end on the circle's rim at the
                    ' diagonals. With R = 10 they run from (X-7.07, Y-7.07) to (X+7.07, Y+7.07).
                    Dim c As Single = CSng(R * 0.7071)
                    g.DrawLine(PenBorder, CSng(X - c), CSng(Y - c), CSng(X + c), CSng(Y + c))
                    g.DrawLine(PenBorder, CSng(X - c), CSng(Y + c), CSng(X + c), CSng(Y - c))
                Case Series.enumMarkerStyle.Plus
                    ' The plus sign is a horizontal and a vertical stroke of length S through the
                    ' centre, drawn with the border pen only.
                    g.DrawLine(PenBorder, CSng(X - R), CSng(Y), CSng(X + R), CSng(Y))
                    g.DrawLine(PenBorder, CSng(X), CSng(Y - R), CSng(X), CSng(Y + R))
                Case Series.enumMarkerStyle.Star
                    ' Five outer points on radius R and five inner ones on R * 0.4, alternating.
                    Dim star(9) As System.Drawing.PointF
                    For k = 0 To 9
                        ' Even k are the outer tips on radius R and odd k the notches on 0.4 R.
                        ' Angles step by 36° starting straight up, so k = 0 is (X, Y - R) and k =
                        ' 1 sits at -54° on the inner radius.
                        Dim rr As Double = If(k Mod 2 = 0, R, R * 0.4)
                        Dim a As Double = -PI / 2 + k * PI / 5
                        star(k) = New System.Drawing.PointF(CSng(X + rr * Cos(a)), CSng(Y + rr * Sin(a)))
                    Next
                    g.FillPolygon(FillBrush, star)
                    g.DrawPolygon(PenBorder, star)
                Case Series.enumMarkerStyle.DotDiamond
                    g.FillPolygon(FillBrush, {New System.Drawing.PointF(CSng(X - R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y + R))})
                    g.DrawPolygon(PenBorder, {New System.Drawing.PointF(CSng(X - R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y - R)), New System.Drawing.PointF(CSng(X + R), CSng(Y)), New System.Drawing.PointF(CSng(X), CSng(Y + R))})
                    ' This is the same diamond as above, plus a centre dot of diameter 2 ×
                    ' ScalingFactor.
                    Using DotBrush As Brush = New SolidBrush(PenBorder.Color)
                        Dim D As Single = ScalingFactor * 2.0F
                        g.FillEllipse(DotBrush, New RectangleF(CSng(X - D / 2.0F), CSng(Y - D / 2.0F), D, D))
                    End Using
            End Select
        End Using
    End Sub
#End Region

End Class
