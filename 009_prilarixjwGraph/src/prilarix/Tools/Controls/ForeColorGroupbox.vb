' A GroupBox that, when visual styles are active, draws its themed frame with the header text in
' the control's own ForeColor. In all other cases it leaves painting to the base GroupBox.
Imports prilarix.jwGraph
Imports System.Windows.Forms.VisualStyles
Imports System.Windows.Forms
Imports System.Drawing

Namespace Global.prilarix.Tools.Controls
    Public Class ForeColorGroupbox : Inherits GroupBox

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            ' Classic rendering, disabled boxes and boxes under 10 pixels in either dimension use
            ' the base painting. Disabled text therefore keeps the standard look, and the state
            ' below can stay Normal.
            If Application.RenderWithVisualStyles AndAlso Me.Width >= 10 AndAlso Me.Height >= 10 AndAlso Me.Enabled Then
                Dim state As GroupBoxState = GroupBoxState.Normal
                Dim headerText As TextFormatFlags = TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak Or TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.PreserveGraphicsTranslateTransform
                ' Display prefix: based on looking at GroupBox class from Reflector. 
                If Not Me.ShowKeyboardCues Then
                    headerText = headerText Or TextFormatFlags.HidePrefix
                End If
                If Me.RightToLeft = RightToLeft.Yes Then
                    ' ControlPaint.DrawBorder handles RtoL for the border. 
                    ' So we just need to worry about the header text. 
                    headerText = headerText Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
                End If
                Dim color As Color = Me.ForeColor
                GroupBoxRenderer.DrawGroupBox(e.Graphics, New Rectangle(0, 0, Me.Width, Me.Height), Me.Text, Me.Font, color, headerText, state)
                ' MyBase.OnPaint is skipped on this path, so the Paint event is raised here for
                ' any attached handlers.
                Me.RaisePaintEvent(Me, e)
            Else
                MyBase.OnPaint(e)
            End If
        End Sub

    End Class
End Namespace
