Namespace GeneralTools
    ''' <summary>
    ''' A small note shown over a form without taking the user's input: a TooltipForm with a title
    ''' and a text that hides itself after the given number of seconds.
    ''' </summary>
    Public Class PopupTooltip
        Public Shared Sub ShowPopup(owner As Form, seconds As Integer, title As String, text As String)
            Dim tip As New CustomControls.TooltipForm With {.Text = title, .Owner = owner, .HidingEnabled = False}
            Dim lbl As New Label With {.Text = text, .Dock = DockStyle.Fill, .Padding = New Padding(8)}
            tip.Controls.Add(lbl)
            tip.ClientSize = New Size(300, 80)
            If owner IsNot Nothing Then
                tip.SetDesktopLocation(owner.Left + (owner.Width - tip.Width) \ 2, owner.Top + (owner.Height - tip.Height) \ 2)
            End If

            Dim timer As New Timer With {.Interval = Math.Max(1, seconds) * 1000}
            AddHandler timer.Tick, Sub()
                                       timer.Dispose()
                                       tip.Close()
                                       tip.Dispose()
                                   End Sub
            tip.Show()
            timer.Start()
        End Sub
    End Class
End Namespace
