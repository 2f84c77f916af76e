' Provides flat window-style buttons that draw their own glyphs with GDI+ in place of text. Every
' size is multiplied by the horizontal DPI divided by 96. MinimizeButton draws a short horizontal
' bar near the bottom. MaximizeButton draws a window outline with a thick top bar, or two
' overlapping outlines when IsMaximized is set. Both use NoTextButtonDesigner, so a button dropped
' in the designer starts with empty Text.
Imports System.ComponentModel
Imports System.Windows.Forms.Design

Namespace GeneralTools


<Designer(GetType(NoTextButtonDesigner))>
Public Class MinimizeButton
    Inherits NoSelectButton
    Public Sub New()
        MyBase.New()
        BackColor = Color.GhostWhite
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.White
        FlatAppearance.MouseOverBackColor = Color.AliceBlue
        FlatStyle = FlatStyle.Flat

        Font = New Font("Arial", 12, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Drawing.Size(36, 21)
        TextAlign = ContentAlignment.BottomCenter
        UseVisualStyleBackColor = False
        Text = ""
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        ' The smoothing mode is saved and restored so the base class and later painting are
        ' unaffected.
        Dim md = e.Graphics.SmoothingMode
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        Dim r = CSng(e.Graphics.DpiX / 96)
        Using drawpen As New Pen(Brushes.Black, 3 * r)
            drawpen.EndCap = Drawing2D.LineCap.Round
            drawpen.StartCap = Drawing2D.LineCap.Round
            ' At 96 DPI with the default 36 by 21 size, this draws a 3-pixel round-capped line
            ' from x=14 to x=22 at y=13.
            Dim mX As Single = Width / 2
            Dim mY As Single = Height - 8 * r
            Dim l = 4 * r
            e.Graphics.DrawLine(drawpen, mX - l, mY, mX + l, mY)
        End Using
        e.Graphics.SmoothingMode = md
    End Sub
End Class
<Designer(GetType(NoTextButtonDesigner))>
Public Class MaximizeButton
    Inherits NoSelectButton

    Property IsMaximized As Boolean
        Set(value As Boolean)
            _IsMaximized = value
            Invalidate()
        End Set
        Get
            Return _IsMaximized
        End Get
    End Property

    Public Sub New()
        MyBase.New()
        BackColor = Color.GhostWhite
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.White
        FlatAppearance.MouseOverBackColor = Color.AliceBlue
        FlatStyle = FlatStyle.Flat

        Font = New Font("Arial", 12, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Drawing.Size(36, 21)
        TextAlign = ContentAlignment.BottomCenter
        UseVisualStyleBackColor = False
        Text = ""
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim md = e.Graphics.SmoothingMode
        ' Smoothing is turned off so the 1-pixel outlines stay crisp on whole pixels.
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.None
        Dim r = CSng(e.Graphics.DpiX / 96)

        If Not IsMaximized Then

            Using drawpen As New Pen(Brushes.Black, 1 * r)
                ' Half the pen width, so the filled top bar also covers the outline's outer edge.
                Dim PenOffset As Single = 1 * r / 2
                drawpen.Alignment = Drawing2D.PenAlignment.Center
                Dim l = 5 * r
                Dim mX As Single = Width / 2
                ' At 96 DPI this places a 10 by 10 outline at (13,6), with a 3-pixel bar centered
                ' on its top edge.
                Dim mY As Single = Height / 2 - l / 2 - 2 * r
                e.Graphics.FillRectangle(Brushes.Black, mX - l - PenOffset, mY - 1.5F * r, l * 2 + PenOffset * 2, 3 * r)
                e.Graphics.DrawRectangle(drawpen, mX - l, mY, l * 2, 10 * r)
            End Using
        Else
            Using drawpen As New Pen(Brushes.Black, 1 * r)
                Dim PenOffset As Single = 1 * r / 2
                drawpen.Alignment = Drawing2D.PenAlignment.Center
                ' The extra pixel to the right and the front square's 3-pixel shift down and left
                ' keep the overlapping pair roughly centered.
                Dim mX As Single = Width / 2 + 1
                Dim l = 4 * r
                Dim mY As Single = Height / 2 - l / 2 - 2 * r
                e.Graphics.FillRectangle(Brushes.Black, mX - l - PenOffset, mY - 1 * r, l * 2 + PenOffset * 2, 2 * r)  'top bar
                e.Graphics.DrawRectangle(drawpen, mX - l, mY, l * 2, 8 * r) 'back square outline

                mY += 3 * r
                mX -= 3 * r
                Using backColorBrush As New SolidBrush(BackColor)
                    ' The front square is painted with the button's background first, hiding the
                    ' back square's lines behind it.
                    e.Graphics.FillRectangle(backColorBrush, mX - l, mY, l * 2, 8 * r) 'front square, background

                End Using
                e.Graphics.FillRectangle(Brushes.Black, mX - l - PenOffset, mY - 1 * r, l * 2 + PenOffset * 2, 2 * r)  'front square, top bar
                e.Graphics.DrawRectangle(drawpen, mX - l, mY, l * 2, 8 * r) 'front square outline
            End Using
        End If
            e.Graphics.SmoothingMode = md
    End Sub
    Private _IsMaximized As Boolean
End Class
Public Class NoTextButtonDesigner
    Inherits ControlDesigner

    Public Overrides Sub OnSetComponentDefaults()
        ' Replaces the base default, which sets Text from the component's name, so new buttons
        ' show no text.
        MyBase.Control.Text = ""
    End Sub
End Class


End Namespace
