' A form shown as a tooltip, placed 3 pixels off the mouse on the screen that holds a reference
' control. It works in coordinates relative to that screen's origin, then converts back to desktop
' coordinates before showing. On deactivation (if HidingEnabled) or when the user closes it, it
' hides itself instead of closing, reactivates its owner and raises FormWasHidden, so one instance
' can be shown again.
Namespace GeneralTools.CustomControls
Public Class TooltipForm
    Public Event FormWasHidden As EventHandler

    Public Property HidingEnabled As Boolean
    Public Property PreferDownRightDirection As Boolean

    Public Sub New()
        InitializeComponent()
        HidingEnabled = True
        PreferDownRightDirection = True
    End Sub

    Public Sub ShowAtMousePosition(referenceControl As Control)

        Dim referenceScreen As Screen = Screen.FromControl(referenceControl)

        Dim mousePos As Point = Control.MousePosition
        Dim relativeMouse As Point = New Point(mousePos.X - referenceScreen.Bounds.Left, mousePos.Y - referenceScreen.Bounds.Top)

        Dim newPos As Point

        Try
            If PreferDownRightDirection Then
                ' Down-right is used only if the whole form fits, e.g. on a 1920-wide screen a
                ' 300-wide form needs X below 1617.
                If relativeMouse.X < referenceScreen.Bounds.Width - 3 - Me.Width Then
                    If relativeMouse.Y < referenceScreen.Bounds.Height - 3 - Me.Height Then
                        newPos = New Point(relativeMouse.X + 3, relativeMouse.Y + 3)
                        Exit Try
                    End If
                End If
            End If

            ' Otherwise the cursor's quadrant decides: lower half puts the form above it, right
            ' half puts it left, e.g. (1500, 900) on 1920x1080 gives (1497-Width, 897-Height).
            Dim tipIsAbove As Boolean = relativeMouse.Y < referenceScreen.Bounds.Height / 2.0#
            Dim tipIsLeft As Boolean = relativeMouse.X < referenceScreen.Bounds.Width / 2.0#

            If tipIsLeft AndAlso tipIsAbove Then
                newPos = New Point(relativeMouse.X + 3, relativeMouse.Y + 3)
                Exit Try
            End If

            If tipIsLeft AndAlso Not tipIsAbove Then
                newPos = New Point(relativeMouse.X + 3, relativeMouse.Y - 3 - Me.Height)
                Exit Try
            End If

            If Not tipIsLeft AndAlso tipIsAbove Then
                newPos = New Point(relativeMouse.X - 3 - Me.Width, relativeMouse.Y + 3)
                Exit Try
            End If

            newPos = New Point(relativeMouse.X - 3 - Me.Width, relativeMouse.Y - 3 - Me.Height)
        Finally
            ' Each Exit Try lands here, so placement, showing and focusing happen once on every
            ' path.
            SetDesktopLocation(newPos.X + referenceScreen.Bounds.Left, newPos.Y + referenceScreen.Bounds.Top)
            Show()
            Focus()
        End Try

    End Sub

    Private Sub ToolTipForm_Deactivate(sender As Object, e As EventArgs) Handles Me.Deactivate
        If HidingEnabled Then
            If Me.Owner IsNot Nothing Then
                Me.Owner.Activate()
            End If

            Me.Hide()
            RaiseEvent FormWasHidden(Me, EventArgs.Empty)
        End If
    End Sub

    Private Sub ToolTipForm_Closing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If Me.Owner IsNot Nothing Then
            Me.Owner.Activate()
        End If

        ' The owner is reactivated on any close, but only user closing is cancelled and turned
        ' into a hide; other reasons close the form for real.
        If e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            RaiseEvent FormWasHidden(Me, EventArgs.Empty)

            e.Cancel = True
        End If
    End Sub
End Class
End Namespace
