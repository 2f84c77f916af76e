Namespace GeneralTools
''' <summary>
''' A progress bar that paints its own fill so that a caption can be drawn over it.
''' </summary>
Public Class CaptionedProgressbar
    Inherits ProgressBar

    Public Sub New()
        MyBase.New
        'Need to set these style bits
        'so progress bar will just paint the foreground color,
        'Otherwise, it just re-colors the forecolor
        Me.SetStyle(ControlStyles.UserPaint, True)
        ' Together with double buffering, this keeps the background and the fill in one paint
        ' pass.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
    End Sub

    Private _CaptionFont As Font = New Font("Arial", 10)
    Public Property CaptionFont() As Font
        Get
            Return _CaptionFont
        End Get

        Set(ByVal value As Font)
            _CaptionFont = value
            Invalidate()
        End Set
    End Property

    Private _Caption As String = "Progress"
    Public Property Caption() As String
        Get
            Return _Caption
        End Get

        Set(ByVal value As String)
            _Caption = value
            Invalidate()
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        Dim Rect As Rectangle = ClientRectangle
        Dim g As Graphics = e.Graphics

        If ProgressBarRenderer.IsSupported Then
            ProgressBarRenderer.DrawHorizontalBar(g, Rect)
            ' Moves the chunks inside the frame that DrawHorizontalBar draws.
            Rect.Inflate(-3, -3)
            If Value > Minimum Then
                ' The fill width is (Value - Minimum)/(Maximum - Minimum) of the inner width. For example, Value 30 with
                ' Minimum 0 and Maximum 120 on a width of 200 gives 50 px.
                Dim progressRect As New Rectangle(Rect.X, Rect.Y, CInt((CSng(Value - Minimum) / (Maximum - Minimum) * Rect.Width)), Rect.Height)
                ProgressBarRenderer.DrawHorizontalChunks(g, progressRect)
            End If
        Else
            ' Without visual styles, a plain green fill is used inside a 1 px inset.
            Rect.Inflate(-1, -1)
            If Value > Minimum Then
                Dim progressRect As New Rectangle(Rect.X, Rect.Y, CInt((CSng(Value - Minimum) / (Maximum - Minimum) * Rect.Width)), Rect.Height)
                Using Brush As New SolidBrush(Color.ForestGreen)
                    g.FillRectangle(Brush, progressRect)
                End Using
            End If
        End If

        ' Draw the Caption string at the center of the control
        TextRenderer.DrawText(g, _Caption, CaptionFont, ClientRectangle, ForeColor, Color.Transparent, TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter)
    End Sub

End Class
End Namespace
