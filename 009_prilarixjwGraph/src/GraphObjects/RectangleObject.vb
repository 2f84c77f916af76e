' Draws a filled, bordered rectangle or ellipse spanning two corner points held in axis values.
' The corner coordinates X1, Y1, X2 and Y2 come from the base RectangularObject. This class adds
' four style properties, the painting and the list of properties shown to editors. Each paint
' converts the corners to a pixel box, fills it and then draws the border on top.
Imports System.ComponentModel
Imports System.Math
Imports SvgNet.SvgGdi

Namespace GraphObjects

    Public Class RectangleObject
        Inherits RectangularObject

        <Description("If set to true, the object will be rendered as an ellipse instead of a rectangle")>
        <DisplayName("Show as ellipse")>
        <Category("Layout")>
        Public Property IsEllipse As Boolean

        <Description("The width of the border around the shape")>
        <DisplayName("Border width")>
        <Category("Layout")>
        Public Property BorderWidth As Single

        <Description("The color of the border around the shape")>
        <DisplayName("Border color")>
        <Category("Colors")>
        Public Property BorderColor As Color

        <Description("The color used as the background color of the shape")>
        <DisplayName("Fill color")>
        <Category("Colors")>
        Public Property FillColor As Color

        Public Sub New(Parent As jwGraphControl, XAxis As Axis, YAxis As Axis, X1 As Double, Y1 As Double, X2 As Double, Y2 As Double)
            MyBase.New(Parent, XAxis, YAxis, X1, Y1, X2, Y2)
            Name = "Rectangle"
            IsEllipse = False
            BorderWidth = 2
            BorderColor = Color.Black
            FillColor = Color.White
        End Sub

        Public Overrides Sub Paint(ByRef g As IGraphics, Bounds As Rectangle, ScalingFactorD As Double)
            ' Corners may be stored in any order; taking Min and Max before converting makes the
            ' pixel box independent of which corner was placed first.
            Dim xMin = CInt(XAxis.ValueToPixelPosition(Min(X1, X2)))
            Dim xMax = CInt(XAxis.ValueToPixelPosition(Max(X1, X2)))
            Dim yMin = CInt(YAxis.ValueToPixelPosition(Min(Y1, Y2)))
            Dim yMax = CInt(YAxis.ValueToPixelPosition(Max(Y1, Y2)))

            Dim Container = g.BeginContainer
            Dim oldSMode = g.SmoothingMode

            ' Anti-aliasing is applied only to the ellipse, while the rectangle stays
            ' pixel-aligned; the previous mode is restored after drawing.
            If IsEllipse Then g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality

            ' The top edge uses the pixel of the larger Y value, since higher values sit higher on
            ' screen, and Abs keeps the size positive. Example: x pixels 10 and 60, yMin pixel
            ' 200, yMax pixel 120 give a rectangle at (10,120) sized 50×80.
            Dim BoundsI = New Rectangle(xMin, yMax, Abs(xMax - xMin), Abs(yMin - yMax))

            Using brBG As New SolidBrush(FillColor), pnBorder As New Pen(BorderColor)
                ' Border width goes through the parent's scaling, so it follows the output scale.
                pnBorder.Width = Parent.ScaleSingle(BorderWidth)
                If IsEllipse Then
                    g.FillEllipse(brBG, BoundsI)
                    g.DrawEllipse(pnBorder, BoundsI)
                Else
                    g.FillRectangle(brBG, BoundsI)
                    g.DrawRectangle(pnBorder, BoundsI)
                End If
            End Using

            g.SmoothingMode = oldSMode
            g.EndContainer(Container)
        End Sub


        Public Overrides Function GetClassName() As String
            Return "prilarix.jwGraph.GraphObjects.RectangleObject"
        End Function


        ''' <summary>
        ''' Exposes only the four style properties; these are what CopyStyleTo transfers.
        ''' </summary>
        Public Overrides Function GetProperties() As PropertyDescriptorCollection

            Dim propBWidth = TypeDescriptor.CreateProperty(Me.GetType, "BorderWidth", GetType(Single), Nothing)
            Dim propBColor = TypeDescriptor.CreateProperty(Me.GetType, "BorderColor", GetType(System.Drawing.Color), Nothing)
            Dim propFColor = TypeDescriptor.CreateProperty(Me.GetType, "FillColor", GetType(System.Drawing.Color), Nothing)
            Dim propEllipse = TypeDescriptor.CreateProperty(Me.GetType, "IsEllipse", GetType(Boolean), Nothing)

            Return New PropertyDescriptorCollection(New PropertyDescriptor() {propBWidth, propBColor, propFColor, propEllipse})
        End Function

        ''' <summary>
        ''' Nothing to release: the brush and pen are created and disposed within each Paint.
        ''' </summary>
        Protected Overrides Sub Dispose(disposing As Boolean)
        End Sub
    End Class
End Namespace
