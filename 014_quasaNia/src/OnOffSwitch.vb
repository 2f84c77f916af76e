''' <summary>
''' A toggle control whose button shows lime "On" or tomato "Off". Clicking either the button or the
''' description label flips Checked. The Checked setter repaints the button and raises
''' CheckedChanged.
''' </summary>
Public Class OnOffSwitch

    Public Sub New()
        InitializeComponent()
        _Checked = True
    End Sub

    Private _Checked As Boolean
    <System.ComponentModel.DefaultValue(True)>
    Public Property Checked As Boolean
        Get
            Return _Checked
        End Get
        Set(value As Boolean)

            _Checked = value
            ChangeColor()

            ' The event fires on every assignment, even when the value is unchanged.
            RaiseEvent CheckedChanged(Me, New EventArgs)
        End Set
    End Property

    Private Sub ChangeColor()

        ' When Checked is set from another thread, the repaint is marshalled to the UI thread, but
        ' the event is still raised on the caller's thread.
        If Me.InvokeRequired Then
            Me.Invoke(Sub()
                          ChangeColor()
                      End Sub)
            Return
        End If

        If _Checked Then
            btnOnOff.BackColor = Color.Lime
            btnOnOff.Text = "On"
        Else
            btnOnOff.BackColor = Color.Tomato
            btnOnOff.Text = "Off"
        End If
    End Sub

    Public Event CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)

    Private Sub btnOnOff_Click(sender As Object, e As EventArgs) Handles btnOnOff.Click
        Checked = Not Checked

    End Sub

    Private Sub lblDesc_Click(sender As Object, e As EventArgs) Handles lblDesc.Click
        Checked = Not Checked
    End Sub
End Class
