' Draws the chart title as text in a padded box with a stepped drop shadow, centred horizontally
' near the top of the chart. Font, padding and shadow sizes all go through the parent graph
' control's scaling helpers, so Parent must be set before Paint runs with a non-empty Title. Paint
' measures the text first and builds the box from that measurement. It then paints shadow,
' background, border and text in that order, so each layer covers the one before.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports SvgNet.SvgGdi

<Designer(GetType(ComponentDesigner))>
<TypeConverter(GetType(ExpandableObjectConverter))>
Public Class ChartTitle
    Implements IDisposable

    ''' <summary>
    ''' Supplies the scaling helpers that Paint uses; the parameterless constructor leaves it as
    ''' Nothing.
    ''' </summary>
    Public Parent As jwGraphControl

    Public Sub New()
        Me.New(Nothing)
    End Sub

    Public Sub New(Graph As jwGraphControl)
        Parent = Graph
        Font = New Font("Arial", 16)
        BackColor = Color.White
        BorderColor = Color.Black
        TextColor = Color.Black
    End Sub

    Public Property Title As String

    Public Property Font As Font

    Public Property BackColor As Color

    Public Property BorderColor As Color
    Public Property TextColor As Color

    Public Sub Paint(g As IGraphics, ChartBounds As Rectangle, ScalingFactor As Double)

        If Not String.IsNullOrEmpty(Title) Then
            Dim oldState As GraphicsContainer
            ' The container saves the graphics state, so EndContainer undoes the text rendering
            ' hint set below.
            oldState = g.BeginContainer()

            Using scaledFont As Font = Parent.ScaleFont(Font)
                Dim t As New Tools.StyledTextRenderer.TextStyledRenderer()
                Dim pad As Single = Parent.ScaleSingle(3)

                Dim s As SizeF
                Dim measure As RectangleF = t.MeasureStringBounds(g, Title, scaledFont)

                s = measure.Size()
                ' Subtracting the measured offset leaves only the size of the inked text; bounds
                ' at (2, 4) sized 100 by 20 give 98 by 16.
                s = New SizeF(s.Width - measure.X, s.Height - measure.Y)

                g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Dim y As Single = Parent.ScaleSingle(10)
                ' Centres on ChartBounds.Width alone; with a width of 400 and a text width of 98,
                ' x is 151.
                Dim x As Single = ChartBounds.Width / 2 - s.Width / 2

                Dim r As New RectangleF(x - pad, y - pad, s.Width + 2 * pad, s.Height + 2 * pad)

                Dim shadowSteps As Integer = Parent.ScaleInt(5)
                Dim shadowOffset As Integer = Parent.ScaleInt(3)
                For i = 0 To shadowSteps - 1
                    Dim color As Color = Color.FromArgb(
                        CInt(Tools.GeneralTools.Interpolate(i, 0, shadowSteps - 1, 50, 255)),
                        100,
                        100,
                        100)

                    ' Each layer moves right and down by shadowOffset plus i and shrinks by i on
                    ' every side, so the layers stack toward the middle of the offset box; its
                    ' alpha comes from mapping i across 0 to shadowSteps-1 onto 50 to 255.
                    Dim r2 As New RectangleF(r.X + shadowOffset + i, r.Y + shadowOffset + i, r.Width - (2 * i), r.Height - (2 * i))
                    Using path As System.Drawing.Brush = New SolidBrush(color)
                        g.FillRectangle(path, r2)
                    End Using
                Next

                Using path As System.Drawing.Brush = New SolidBrush(BackColor)
                    g.FillRectangle(path, r)
                End Using

                Using path As Pen = New Pen(BorderColor)
                    g.DrawRectangles(path, New RectangleF() {r})
                End Using

                t.TextColor = TextColor
                ' Shifting by the measured offset puts the inked text's top-left at (x, y), inside
                ' the padding of r.
                t.DrawString(g, Title, scaledFont, New PointF(x - measure.X, y - measure.Y))
            End Using
            g.EndContainer(oldState)
        End If
    End Sub

#Region "IDisposable Support"
    Private disposedValue As Boolean ' So ermitteln Sie überflüssige Aufrufe

    ' IDisposable
    Protected Overridable Sub Dispose(disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                ' Only the Font is released; because disposedValue is set afterwards, later calls
                ' do nothing.
                Font?.Dispose()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' Dieser Code wird von Visual Basic hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Ändern Sie diesen Code nicht. Fügen Sie Bereinigungscode oben in der Dispose(disposing As Boolean)-Methode ein.
        Dispose(True)
    End Sub
#End Region

End Class
