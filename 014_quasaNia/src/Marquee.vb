''' <summary>
''' A user control that scrolls a label from right to left, one pixel per move-timer tick, and sends
''' it back to the right edge each time it has fully left the control. It stops after StopAfter
''' passes. StartMarquee resets the position and the pass count, and can also start a flash timer.
''' That timer switches the background between light green and the saved colour for 12 ticks. Speed
''' is the move timer's interval.
''' </summary>
Public Class Marquee

    Public Property StopAfter As Integer = 3

    Public Property FlashOnStart As Boolean = True

    Public Property Speed As Integer
        Get
            Return tmrMove.Interval
        End Get
        Set(value As Integer)
            tmrMove.Interval = value
        End Set
    End Property

    Public Property MarqueeText As String
        Get
            Return lblMarqueeText.Text
        End Get
        Set(value As String)
            lblMarqueeText.Text = value
        End Set
    End Property

    Private CyclesDone As Integer = 3

    Private LastBackColor As Color


    Public Sub StartMarquee()
        lblMarqueeText.Visible = False
        Refresh()
        lblMarqueeText.Left = Me.ClientSize.Width
        lblMarqueeText.Visible = True
        ' CyclesDone counts the passes that are left. With StopAfter 3, the marquee stops the
        ' third time the label clears the left edge. A value of 0 or less still allows one pass,
        ' because the check runs after the decrement.
        CyclesDone = StopAfter
        If FlashOnStart Then
            ' If a flash is already running, only the count is reset, so a green mid-flash colour
            ' is never saved as LastBackColor.
            If Not tmrFlash.Enabled Then
                LastBackColor = Me.BackColor
                FlashCount = 0
                tmrFlash.Start()
            Else
                FlashCount = 0
            End If
        End If
        tmrMove.Start()
    End Sub

    Public Sub StopMarquee()
        tmrMove.Stop()
        lblMarqueeText.Visible = False
    End Sub

    Private Sub tmrMove_Tick(sender As Object, e As EventArgs) Handles tmrMove.Tick
        lblMarqueeText.Left -= 1
        ' Right at or below 0 means the whole label is past the left edge.
        If lblMarqueeText.Right <= 0 Then
            lblMarqueeText.Left = Me.ClientSize.Width
            CyclesDone -= 1
            If CyclesDone <= 0 Then
                StopMarquee()
            End If
        End If
    End Sub

    Private Last As Boolean = True
    Private FlashCount As Integer = 0

    Private Sub tmrFlash_Tick(sender As Object, e As EventArgs) Handles tmrFlash.Tick
        If Last Then
            Me.BackColor = Color.LightGreen
        Else
            Me.BackColor = LastBackColor
        End If
        FlashCount += 1

        Last = Not Last

        ' Twelve ticks give six green/restore pairs. The final assignment leaves the original
        ' colour showing whichever phase ran last.
        If FlashCount >= 12 Then
            Me.BackColor = LastBackColor
            tmrFlash.Stop()
        End If
    End Sub
End Class
