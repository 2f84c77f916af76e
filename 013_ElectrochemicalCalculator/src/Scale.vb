''' <summary>
''' Draws a horizontal axis with an arrowhead and tick marks placed symmetrically around a labelled
''' central value. Each property setter stores its value and calls Invalidate, so any change leads
''' to OnPaint. OnPaint recomputes the whole layout from the current Width. When IsAntiProportional
''' is set, the arrow moves to the left end and the labels increase leftward.
''' </summary>
Public Class Scale
    Inherits Control

    Private _Center As Double
    Private _Range As Double
    Private _Steps As Integer
    Private _IsAntiProportional As Boolean

    Public Property Center As Double
        Get
            Return _Center
        End Get
        Set(value As Double)
            _Center = value
            Invalidate()
        End Set
    End Property

    Public Property Range As Double
        Get
            Return _Range
        End Get
        Set(value As Double)
            _Range = value
            Invalidate()
        End Set
    End Property

    Public Property Steps As Integer
        Get
            Return _Steps
        End Get
        Set(value As Integer)
            _Steps = value
            Invalidate()
        End Set
    End Property

    Public Property IsAntiProportional As Boolean
        Get
            Return _IsAntiProportional
        End Get
        Set(value As Boolean)
            _IsAntiProportional = value
            Invalidate()
        End Set
    End Property

    Public Sub New()
        ' Double buffering avoids flicker, and ResizeRedraw repaints on resize because the tick
        ' spacing depends on Width.
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        Me.SetStyle(ControlStyles.UserPaint, True)

        Me.Size = New Size(200, 50)
        ' With these defaults the step is 1.5 / 3 = 0.5, so the labels run from -1.50 to 1.50 in
        ' steps of 0.50.
        _Range = 1.5
        _Center = 0
        _Steps = 3
        Me.BackColor = Color.White
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Using BlackPen = New Pen(Me.ForeColor, 3)
            Using Arrow = New System.Drawing.Drawing2D.AdjustableArrowCap(5, 5)
                If Me.IsAntiProportional Then
                    ' The arrowhead marks the direction of increasing values.
                    BlackPen.CustomStartCap = Arrow
                Else
                    BlackPen.CustomEndCap = Arrow
                End If
                e.Graphics.DrawLine(BlackPen, 0, 10, Me.Width, 10)

                Dim StartPosition As Single = Me.Width / 2
                ' Ticks reach to 25 pixels from each edge, leaving room for the arrowhead and the
                ' end labels. For example, a width of 200 puts the center at 100 and gives a
                ' separation of 25, so ticks fall at 125, 150, 175 and 75, 50, 25.
                Dim Step_Separation As Single = (Me.Width - 25 - StartPosition) / Me.Steps

                BlackPen.StartCap = Drawing2D.LineCap.NoAnchor
                BlackPen.EndCap = Drawing2D.LineCap.NoAnchor


                Dim StepValue_Step = Me.Range / Me.Steps
                ' Negating the step reverses the labels, so with the defaults the right-hand ticks
                ' read -0.50, -1.00 and -1.50.
                If Me.IsAntiProportional Then StepValue_Step = -StepValue_Step
                Using Fuente As New Font("Arial Narrow", 9)
                    Using Centrador As New StringFormat
                        With Centrador
                            .Alignment = StringAlignment.Center
                        End With
                        e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                        Using TextBrush = New SolidBrush(Me.ForeColor)

                            Using VerdePen = New Pen(Brushes.DarkGreen, 3)
                                e.Graphics.DrawLine(VerdePen, StartPosition, 10, StartPosition, 15)
                            End Using
                            ' Labels start at y 16, just below the ticks that end at 15, and the
                            ' StringFormat centres them horizontally on each tick.
                            e.Graphics.DrawString(Me.Center.ToString("0.00"), Fuente, Brushes.DarkGreen, New PointF(StartPosition, 16), Centrador)

                            ' Each pass draws one mirrored pair of ticks, labelled Center plus and
                            ' Center minus the step times the index.
                            For Step_i = 1 To Me.Steps
                                Dim Step_X = StartPosition + Step_i * Step_Separation
                                Dim Step_NegativeX = StartPosition - Step_i * Step_Separation
                                e.Graphics.DrawLine(BlackPen, Step_X, 10, Step_X, 15)
                                e.Graphics.DrawLine(BlackPen, Step_NegativeX, 10, Step_NegativeX, 15)
                                e.Graphics.DrawString((Me.Center + StepValue_Step * Step_i).ToString("0.00"), Fuente, TextBrush, New PointF(Step_X, 16), Centrador)
                                e.Graphics.DrawString((Me.Center - StepValue_Step * Step_i).ToString("0.00"), Fuente, TextBrush, New PointF(Step_NegativeX, 16), Centrador)
                            Next
                        End Using
                    End Using
                End Using
            End Using
        End Using
    End Sub
End Class
