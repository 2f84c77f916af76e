' Supplies window-caption style buttons (close, help, minimize, maximize/restore) that draw their
' own glyphs with lines, rectangles or a string instead of showing button text. Each derives from
' NoSelectButton, which stops the button from taking focus and turns on user painting. Each is
' also tagged with NoTextButtonDesigner, so an instance dropped on a form in the designer starts
' with empty text. Constructors set colours, flat style and a 36 by 21 size. OnPaint lets the base
' draw background and border first, then overlays the glyph from the current Width and Height, and
' setting IsSmallButton or IsMaximized repaints the glyph in its other form.
Namespace GeneralTools
<System.ComponentModel.Designer(GetType(NoTextButtonDesigner))>
Public Class CloseButton : Inherits NoSelectButton

    Private _IsSmallButton As Boolean
    Public Property IsSmallButton As Boolean
        Get
            Return _IsSmallButton
        End Get
        Set(ByVal value As Boolean)
            _IsSmallButton = value
            ' Invalidate queues a repaint so the glyph switches size at once; without it the old
            ' cross would stay until something else caused a paint.
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        BackColor = Color.Tomato
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.OrangeRed
        FlatAppearance.MouseOverBackColor = Color.LightSalmon
        FlatStyle = Windows.Forms.FlatStyle.Flat
        Font = New Font("Wingdings 2", 12, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Size(36, 21)
        TextAlign = ContentAlignment.BottomCenter
        UseVisualStyleBackColor = False

        _IsSmallButton = False
        ' Text is left empty so the base paint draws no characters under the hand-drawn cross.
        Text = ""
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        If Not IsSmallButton Then
            Using p As New Pen(Brushes.White, 3)
                p.EndCap = Drawing2D.LineCap.Round
                p.StartCap = Drawing2D.LineCap.Round
                ' At the default 36 by 21 size, x is 18 and y is CInt(10.5), which is 10 because
                ' CInt rounds halves to even. The two strokes then run from (14,6) to (22,14) and
                ' from (14,14) to (22,6).
                Dim x As Integer = CInt(Width / 2)
                Dim y As Integer = CInt(Height / 2)
                Dim s As Integer = 4
                e.Graphics.DrawLine(p, x - s, y - s, x + s, y + s)
                e.Graphics.DrawLine(p, x - s, y + s, x + s, y - s)
            End Using
        Else
            Using p As New Pen(Brushes.White, 2)
                p.EndCap = Drawing2D.LineCap.Round
                p.StartCap = Drawing2D.LineCap.Round
                ' The small cross is shifted up and left by one pixel, and each stroke is
                ' stretched one pixel further vertically. At 36 by 21 (x 17, y 9, s 2) it spans 15
                ' to 19 across and 6 to 12 down, so it is taller than it is wide.
                Dim x As Integer = CInt(Width / 2) - 1
                Dim y As Integer = CInt(Height / 2) - 1
                Dim s As Integer = 2
                e.Graphics.DrawLine(p, x - s, y - s - 1, x + s, y + s + 1)
                e.Graphics.DrawLine(p, x - s, y + s + 1, x + s, y - s - 1)
            End Using
        End If
    End Sub
End Class

<System.ComponentModel.Designer(GetType(NoTextButtonDesigner))>
Public Class HelpButton : Inherits NoSelectButton

    Private _IsSmallButton As Boolean
    Public Property IsSmallButton As Boolean
        Get
            Return _IsSmallButton
        End Get
        Set(ByVal value As Boolean)
            _IsSmallButton = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        BackColor = Color.RoyalBlue
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.DarkBlue
        FlatAppearance.MouseOverBackColor = Color.LightBlue
        FlatStyle = Windows.Forms.FlatStyle.Flat
        ' Font.Name here is still the inherited font's name, so only the size and style change.
        Font = New Font(Font.Name, 8.25, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Size(36, 21)
        TextAlign = ContentAlignment.MiddleCenter
        UseVisualStyleBackColor = False

        _IsSmallButton = False
        Text = ""
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim r As Rectangle = ClientRectangle
        Using sf As New StringFormat()
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center

            Using bs As New SolidBrush(ForeColor)
                ' The question mark is drawn centred in the client area in ForeColor, while Text
                ' itself stays empty.
                e.Graphics.DrawString("?", Font, bs, r, sf)
            End Using
        End Using

    End Sub
End Class

<System.ComponentModel.Designer(GetType(NoTextButtonDesigner))>
Public Class MinimizeButton : Inherits NoSelectButton

    Public Sub New()
        MyBase.New()

        BackColor = Color.GhostWhite
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.White
        FlatAppearance.MouseOverBackColor = Color.AliceBlue
        FlatStyle = Windows.Forms.FlatStyle.Flat
        Font = New Font("Arial", 12, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Size(36, 21)
        TextAlign = ContentAlignment.BottomCenter
        UseVisualStyleBackColor = False
        Text = ""
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        Using p As New Pen(Brushes.Black, 3)
            p.EndCap = Drawing2D.LineCap.Round
            p.StartCap = Drawing2D.LineCap.Round
            Dim x As Integer = CInt(Width / 2)
            ' The bar sits a fixed 8 pixels above the bottom edge whatever the height. At 21 high
            ' it lies on y 13, from x 14 to 22.
            Dim y As Integer = Height - 8
            Dim s As Integer = 4
            e.Graphics.DrawLine(p, x - s, y, x + s, y)
        End Using
    End Sub
End Class

<System.ComponentModel.Designer(GetType(NoTextButtonDesigner))>
Public Class MaximizeButton : Inherits NoSelectButton

    ''' <summary>
    ''' The value chooses between the single-window glyph and the two overlapping windows of the
    ''' restore glyph.
    ''' </summary>
    Private _IsMaximized As Boolean
    Public Property IsMaximized As Boolean
        Get
            Return _IsMaximized
        End Get
        Set(ByVal value As Boolean)
            _IsMaximized = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()

        BackColor = Color.GhostWhite
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.White
        FlatAppearance.MouseOverBackColor = Color.AliceBlue
        FlatStyle = Windows.Forms.FlatStyle.Flat
        Font = New Font("Arial", 12, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Size(36, 21)
        TextAlign = ContentAlignment.BottomCenter
        UseVisualStyleBackColor = False
        Text = ""
    End Sub
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        If Not IsMaximized Then
            Using p As New Pen(Brushes.Black, 3), q As New Pen(Brushes.Black, 1)
                p.EndCap = Drawing2D.LineCap.Flat
                p.StartCap = Drawing2D.LineCap.Flat
                Dim s As Integer = 5
                Dim x As Integer = CInt(Width / 2)
                ' At 36 by 21, y is CInt(6.0), which is 6. The 3-pixel bar spans x 13 to 24 and
                ' the outline covers 13 to 23 across and 6 to 16 down, so the bar reads as a title
                ' strip.
                Dim y As Integer = CInt(Height / 2 - s / 2 - 2)
                e.Graphics.DrawLine(p, x - s, y, x + s + 1, y)
                e.Graphics.DrawRectangle(q, x - s, y, s * 2, 10)
            End Using
        Else
            Using p As New Pen(Brushes.Black, 2), q As New Pen(Brushes.Black, 1)
                p.EndCap = Drawing2D.LineCap.Flat
                p.StartCap = Drawing2D.LineCap.Flat
                Dim x As Integer = CInt(Width / 2) + 1
                Dim s As Integer = 4
                ' Here y is CInt(6.5), which rounds to 6, so the back window is drawn at (15,6), 8
                ' by 8.
                Dim y As Integer = CInt(Height / 2 - s / 2 - 2)
                e.Graphics.DrawLine(p, x - s, y, x + s + 1, y)
                e.Graphics.DrawRectangle(q, x - s, y, s * 2, 8)

                y += 3
                ' The front window is offset 3 down and 3 left, to (12,9) at the default size.
                x -= 3

                Using bs As New SolidBrush(BackColor)
                    ' The fill in BackColor must come before the outline and bar, so the back
                    ' window's lines are hidden behind the front one.
                    e.Graphics.FillRectangle(bs, x - s, y, s * 2, 8)
                End Using
                e.Graphics.DrawRectangle(q, x - s, y, s * 2, 8)
                e.Graphics.DrawLine(p, x - s, y, x + s + 1, y)
            End Using
        End If
    End Sub
End Class

Public Class NoTextButtonDesigner : Inherits System.Windows.Forms.Design.ControlDesigner
    Public Sub New()
        MyBase.New
    End Sub

    Public Overrides Sub OnSetComponentDefaults()
        ' The base method is not called, so the designer's usual default text is never assigned;
        ' the control text is set empty instead.
        Control.Text = ""
    End Sub
End Class

Public Class NoSelectButton : Inherits Button
    Public Sub New()
        MyBase.New()
        ' With Selectable off, the button cannot take focus when clicked. UserPaint on makes the
        ' control raise OnPaint, which the subclasses use to draw their glyphs.
        SetStyle(ControlStyles.Selectable, False)
        SetStyle(ControlStyles.UserPaint, True)
    End Sub
End Class

End Namespace
