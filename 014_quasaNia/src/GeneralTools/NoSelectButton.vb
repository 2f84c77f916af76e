' A Button that cannot take focus and that, after the normal button painting, draws
' CenterDrawnText centered over the whole control in ForeColor.
Imports System.Drawing.Drawing2D

Namespace GeneralTools
Public Class NoSelectButton
    Inherits Button
    Sub New()
        ' With Selectable off, the control cannot receive focus. UserPaint routes painting through
        ' OnPaint, and ResizeRedraw repaints the whole control on every resize so the text stays
        ' centered.
        Me.SetStyle(ControlStyles.Selectable, False)
        Me.SetStyle(ControlStyles.UserPaint, True)
        Me.SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Private _CenterDrawnText As String
    Property CenterDrawnText As String
        Get
            Return _CenterDrawnText
        End Get
        Set(value As String)
            _CenterDrawnText = value
        End Set
    End Property
    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        pevent.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        MyBase.OnPaint(pevent)

        If Not String.IsNullOrEmpty(CenterDrawnText) Then
            ' GenericTypographic drops the default padding, so centering uses the text's exact
            ' bounds.
            Using MyStringFormat = New StringFormat(StringFormat.GenericTypographic)
                MyStringFormat.LineAlignment = StringAlignment.Center
                MyStringFormat.Alignment = StringAlignment.Center

                Using MySolidBrush = New SolidBrush(ForeColor)
                    Dim MainGraphRectangle As New Rectangle(0, 0, Width, Height)
                    pevent.Graphics.DrawString(CenterDrawnText, Font, MySolidBrush, MainGraphRectangle, MyStringFormat)
                End Using
            End Using
        End If

    End Sub
End Class
End Namespace
