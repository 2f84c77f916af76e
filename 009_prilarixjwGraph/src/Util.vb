' Paints error regions for a series. Each data point whose X and Y errors are both valid adds a
' shape spanning its value plus and minus the absolute error on each axis, converted to pixels.
' BoxErrorBars adds rectangles and BlobErrorBars adds ellipses. In both, the shapes go into one
' GraphicsPath with winding fill, which is filled once in a semi-transparent color, so overlapping
' shapes merge into one region instead of darkening where they overlap.
Imports System.Drawing.Drawing2D
Imports System.Drawing

Imports Colors = SvgNet.SvgTypes.SvgColour
Imports SvgNet.SvgGdi

#Region "Drawing Util"

Public Class BoxErrorBars
    Public Shared Sub Paint(ByRef g As IGraphics, Series As Series, XAxis As HorizontalAxis, YAxis As VerticalAxis, ScalingFactor As Single)
        ' An empty series returns before any path or brush is created.
        If Series.DataCount = 0 Then Return

        Using p As New GraphicsPath
            ' Winding fill keeps the areas where figures intersect filled, instead of the holes
            ' that alternate fill would leave.
            p.FillMode = FillMode.Winding
            For index = 0 To Series.Data.Count - 1
                Dim dp As Datapoint = Series.Data(index)
                If dp.IsOKXErr AndAlso dp.IsOKYErr Then
                    ' Abs makes the sign of the error irrelevant: X = 5 with XError = -1 spans 4
                    ' to 6.
                    Dim XEX As Double = Math.Abs(dp.XError)
                    Dim YEY As Double = Math.Abs(dp.YError)
                    Dim xPixelLeft As Single = XAxis.ValueToPixelPosition(dp.X - XEX)
                    Dim xPixelRight As Single = XAxis.ValueToPixelPosition(dp.X + XEX)
                    Dim yPixelTop As Single = YAxis.ValueToPixelPosition(dp.Y - YEY)
                    Dim yPixelBot As Single = YAxis.ValueToPixelPosition(dp.Y + YEY)

                    Dim w As Single = xPixelRight - xPixelLeft
                    Dim h As Single = yPixelTop - yPixelBot

                    p.AddRectangle(New RectangleF(xPixelLeft, yPixelBot, w, h))
                End If
            Next
            Using b As New SolidBrush(Color.FromArgb(128, 42, 56, 77))
                ' All shapes are filled in this one call with alpha 128, so a region covered by
                ' several points gets the same tint as one covered once.
                p.CloseAllFigures()
                g.FillPath(b, p)
            End Using
        End Using
    End Sub
End Class

Public Class BlobErrorBars
    Public Shared Sub Paint(ByRef g As IGraphics, Series As Series, XAxis As HorizontalAxis, YAxis As VerticalAxis, ScalingFactor As Single)
        If Series.DataCount = 0 Then Return

        Using p As New GraphicsPath
            p.FillMode = FillMode.Winding
            For index = 0 To Series.DataCount - 1
                Dim dp As Datapoint = Series.Data(index)
                If dp.IsOKXErr AndAlso dp.IsOKYErr Then
                    Dim XEX As Double = Math.Abs(dp.XError)
                    Dim YEY As Double = Math.Abs(dp.YError)
                    Dim xPixelLeft As Single = XAxis.ValueToPixelPosition(dp.X - XEX)
                    Dim xPixelRight As Single = XAxis.ValueToPixelPosition(dp.X + XEX)
                    Dim yPixelTop As Single = YAxis.ValueToPixelPosition(dp.Y - YEY)
                    Dim yPixelBot As Single = YAxis.ValueToPixelPosition(dp.Y + YEY)

                    ' Abs and Min give valid ellipse bounds whichever way each axis maps values to
                    ' pixels.
                    Dim w As Single = Math.Abs(xPixelRight - xPixelLeft)
                    Dim h As Single = Math.Abs(yPixelTop - yPixelBot)

                    p.AddEllipse(New RectangleF(Math.Min(xPixelLeft, xPixelRight), Math.Min(yPixelBot, yPixelTop), w, h))
                End If
            Next
            Using b As New SolidBrush(Color.FromArgb(128, 42, 56, 77))
                p.CloseAllFigures()
                g.FillPath(b, p)
            End Using
        End Using
    End Sub
End Class
#End Region
