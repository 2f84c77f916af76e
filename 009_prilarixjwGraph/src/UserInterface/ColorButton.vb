' Shows a colour swatch over a grey-and-white checkerboard, so the transparency of the chosen
' colour is visible. The RGB colour and the alpha are stored separately and combined only when
' painting. The property setters and the mouse enter/leave handlers repaint only on a real change.
' DrawAsFlat chooses between a themed push-button background with the swatch inset by Padding, and
' a bare swatch filling the whole client area with a drawn border that thickens on hover.
Namespace UserInterface
Public Class ColorButton
    Inherits System.Windows.Forms.Button

    Private isMouseIn As Boolean = False
    Private fSelectedColor As Color
    Private fAlpha As Byte
    Public Property DrawAsFlat As Boolean

    Public Sub New()
        ' Padding is used only in non-flat mode, as the inset between the themed button edge and
        ' the swatch.
        Me.Padding = New Padding(3)
        Me.DrawAsFlat = False
        Me.FlatAppearance.BorderColor = System.Drawing.Color.Black
        Me.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.BackColor = System.Drawing.Color.White
        Me.fSelectedColor = Color.White
        ' fAlpha starts at 0, so this assignment counts as a change and the control starts fully
        ' opaque.
        Me.Alpha = Byte.MaxValue
    End Sub

    Public Property SelectedColor() As Color
        Get
            Return fSelectedColor
        End Get
        Set(ByVal value As Color)
            ' Compares the ARGB components only, because Color equality also looks at the colour's
            ' name, so Color.White and FromArgb(255, 255, 255, 255) would otherwise count as
            ' different and cause a needless repaint.
            If Not CompareColors(value, fSelectedColor) Then
                fSelectedColor = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Public Property Alpha() As Byte
        Get
            Return fAlpha
        End Get
        Set(ByVal value As Byte)
            If fAlpha <> value Then
                fAlpha = value
                Me.Invalidate()
            End If
        End Set
    End Property

    Protected Overrides Sub OnPaint(ByVal pevent As System.Windows.Forms.PaintEventArgs)
        MyBase.OnPaint(pevent)

        Dim controlPadding As Padding
        If Not Me.DrawAsFlat Then
            Call ButtonRenderer.DrawButton(pevent.Graphics, Me.ClientRectangle, If(isMouseIn, VisualStyles.PushButtonState.Hot, VisualStyles.PushButtonState.Normal))
            controlPadding = Me.Padding
        Else
            ' Flat mode ignores Padding, so the swatch covers the full client area.
            controlPadding = New Padding(0)
        End If
        ' For example, a 60x24 button with padding 3 gives the swatch rectangle (3, 3, 54, 18).
        Dim controlRect As New Rectangle(controlPadding.Left, controlPadding.Top, Me.Width - controlPadding.Horizontal, Me.Height - controlPadding.Vertical)
        Const ALPHA_RECT_SIZE As Integer = 5
        Dim y As Integer = controlRect.Top
        ' Tracks whether the next 5-pixel cell is grey; it flips after every cell.
        Dim dx As Boolean = True
        Using alphaBs As New SolidBrush(Color.FromArgb(191, 191, 191))
            While y < controlRect.Bottom
                Dim x As Integer = controlRect.Left

                Dim xCount As Integer = 0
                ' The last cell in a row or column may extend up to 4 pixels past the swatch
                ' rectangle.
                While x < controlRect.Right
                    If dx Then
                        pevent.Graphics.FillRectangle(alphaBs, New Rectangle(x, y, ALPHA_RECT_SIZE, ALPHA_RECT_SIZE))
                    Else
                        pevent.Graphics.FillRectangle(System.Drawing.Brushes.White, New Rectangle(x, y, ALPHA_RECT_SIZE, ALPHA_RECT_SIZE))
                    End If
                    dx = Not dx
                    xCount += 1
                    x += ALPHA_RECT_SIZE
                End While
                ' With an even number of cells, the per-cell flipping leaves dx where the row
                ' began, so it is flipped once more to offset the next row. For example, a width
                ' of 54 gives 11 cells, already odd, so no extra flip is needed.
                If xCount Mod 2 = 0 Then dx = Not dx
                y += ALPHA_RECT_SIZE
            End While
        End Using
        Dim a = Me.Alpha
        Dim c1 = Me.SelectedColor
        Dim c2 = Color.Black

        ' A disabled control draws grey instead, but the alpha still applies, so the checkerboard
        ' still shows through.
        If Me.Enabled = False Then
            c1 = Color.LightGray
            c2 = Color.Silver
        End If

        Using brush As New SolidBrush(Color.FromArgb(a, c1))
            pevent.Graphics.FillRectangle(brush, controlRect)
        End Using
        If Me.DrawAsFlat Then
            'Draw border in FlatAppearance bordercolor
            Dim thickness As Integer = If(isMouseIn, 2, 1)
            Using flatBorder As New SolidBrush(c2)
                Using Pen As New Pen(flatBorder, thickness)
                    ' Offsetting by thickness - 1 and shrinking by thickness keeps the pen inside
                    ' the swatch. A 1-pixel pen draws at (0, 0, w-1, h-1), and a 2-pixel pen draws
                    ' at (1, 1, w-2, h-2).
                    pevent.Graphics.DrawRectangle(Pen, controlRect.Left + thickness - 1, controlRect.Top + thickness - 1, _
                    controlRect.Width - thickness, controlRect.Height - thickness)
                End Using
            End Using
        End If
    End Sub

    Protected Overrides Sub OnMouseEnter(ByVal e As System.EventArgs)
        MyBase.OnMouseEnter(e)
        ' Repaints only when the hover state actually changes.
        If Not Me.isMouseIn Then
            Me.isMouseIn = True
            Me.Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnMouseLeave(ByVal e As System.EventArgs)
        MyBase.OnMouseLeave(e)
        If Me.isMouseIn Then
            Me.isMouseIn = False
            Me.Invalidate()
        End If
    End Sub

    Private Shared Function CompareColors(ByVal c1 As Color, ByVal c2 As Color) As Boolean
        If c1.A <> c2.A OrElse c1.R <> c2.R OrElse c1.G <> c2.G OrElse c1.B <> c2.B Then
            Return False
        End If
        Return True
    End Function

End Class
End Namespace
