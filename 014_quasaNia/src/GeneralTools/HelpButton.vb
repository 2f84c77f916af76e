' A flat royal-blue button with no caption that draws a "?" in its ForeColor and Font, centred in
' the client area over the base button paint.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D

Namespace GeneralTools
<Designer(GetType(NoTextButtonDesigner))>
Public Class HelpButton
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
        BackColor = Color.RoyalBlue
        FlatAppearance.BorderColor = Color.Black
        FlatAppearance.MouseDownBackColor = Color.DarkBlue
        FlatAppearance.MouseOverBackColor = Color.LightBlue
        FlatStyle = FlatStyle.Flat
        ' Keeps the current font face but makes it 8.25 point bold, which is the font the drawn
        ' "?" uses.
        Font = New Font(Me.Font.Name, 8.25!, FontStyle.Bold)
        ForeColor = Color.White
        Margin = New Padding(0)
        Size = New Size(36, 21)
        TextAlign = ContentAlignment.MiddleCenter
        UseVisualStyleBackColor = False
        _IsSmallButton = False
        Text = ""
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        Dim rect As Rectangle = Me.ClientRectangle

        ' Centre alignment on both axes places the glyph in the middle of the client rectangle.
        Using sf As New StringFormat
            sf.Alignment = StringAlignment.Center
            sf.LineAlignment = StringAlignment.Center
            Using brush As New SolidBrush(Me.ForeColor)
                e.Graphics.DrawString("?", Me.Font, brush, rect, sf)
            End Using
        End Using
    End Sub
End Class
End Namespace
