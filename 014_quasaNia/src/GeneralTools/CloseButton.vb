' A flat tomato-red button with no caption; OnPaint draws a white X from two crossing round-capped
' lines. Pen width and arm length scale with screen DPI, and IsSmallButton switches to a thinner,
' smaller cross, repainting when it changes.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Namespace GeneralTools
<Designer(GetType(NoTextButtonDesigner))>
Public Class CloseButton
    Inherits NoSelectButton

    Private _IsSmallButton As Boolean
    Public Property IsSmallButton As Boolean
        Get
            Return _IsSmallButton
        End Get
        Set(value As Boolean)
            _IsSmallButton = value
            Me.Invalidate()
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        BackColor = Color.Tomato
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.OrangeRed
        FlatAppearance.MouseOverBackColor = Color.LightSalmon
        FlatStyle = FlatStyle.Flat
        Font = New Font("Wingdings 2", 12, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Size(36, 21)
        TextAlign = ContentAlignment.BottomCenter
        UseVisualStyleBackColor = False
        _IsSmallButton = False
        ' The cross is drawn in OnPaint, so the caption stays empty and the base paint shows no
        ' text.
        Text = ""
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        ' The original smoothing mode is saved and restored at the end, so other drawing on this
        ' Graphics is not affected.
        Dim om = e.Graphics.SmoothingMode
        e.Graphics.SmoothingMode = SmoothingMode.HighQuality

        ' Scale relative to 96 DPI. At 144 DPI the factor is 1.5, giving a 4.5 px pen and a
        ' half-arm of 6 px, so the large X spans 12 px each way.
        Dim factor As Single = CSng(e.Graphics.DpiX / 96)

        If Not IsSmallButton Then
            Using pen As New Pen(Brushes.White, 3 * factor)
                pen.EndCap = LineCap.Round
                pen.StartCap = LineCap.Round

                Dim posX = CSng(Me.Width / 2)
                Dim posY = CSng(Me.Height / 2)
                Dim halfD = CSng(4 * factor)

                e.Graphics.DrawLine(pen, posX - halfD, posY - halfD, posX + halfD, posY + halfD)
                e.Graphics.DrawLine(pen, posX - halfD, posY + halfD, posX + halfD, posY - halfD)
            End Using
        Else
            Using pen As New Pen(Brushes.White, 2 * factor)
                pen.EndCap = LineCap.Round
                pen.StartCap = LineCap.Round

                ' The small cross sits one pixel up and left of centre. Its lines run one pixel
                ' further vertically, so it is 2 px taller than wide.
                Dim posX = CSng(Me.Width / 2 - 1)
                Dim posY = CSng(Me.Height / 2 - 1)
                Dim halfD = CSng(2 * factor)

                e.Graphics.DrawLine(pen, posX - halfD, posY - halfD - 1, posX + halfD, posY + halfD + 1)
                e.Graphics.DrawLine(pen, posX - halfD, posY + halfD + 1, posX + halfD, posY - halfD - 1)
            End Using

        End If

        e.Graphics.SmoothingMode = om

    End Sub
End Class
End Namespace
