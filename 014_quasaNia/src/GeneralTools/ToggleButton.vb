' Draws a button-like control with a blue gradient background, one of two images centered on it,
' and a white border while the mouse is over it. Each click switches CurrentImage between 0 and 1
' and then raises the control's own Click event, so handlers see the new state. Setting an image,
' the index or the color-mapping flag invalidates the control and forces a repaint. When color
' mapping is on, white pixels become transparent and black pixels take ForeColor.
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports System.Drawing
Namespace GeneralTools
    Public Class ToggleButton
        Inherits Control


        ''' <summary>
        ''' This event shadows Control.Click and is raised from ToggleButton_Click only after
        ''' CurrentImage has changed.
        ''' </summary>
        Public Event Click(ByVal sender As Object, ByVal e As EventArgs)
        Private _Image1 As Image
        Public Property Image1 As Image
            Get
                Return _Image1
            End Get
            Set(ByVal value As Image)
                _Image1 = value
                Me.Invalidate()
            End Set
        End Property
        Private _Image2 As Image
        Public Property Image2 As Image
            Get
                Return _Image2
            End Get
            Set(ByVal value As Image)
                _Image2 = value
                Me.Invalidate()
            End Set
        End Property
        Private _CurrentImage As Integer
        Public Property CurrentImage() As Integer
            Get
                Return _CurrentImage
            End Get
            Set(ByVal value As Integer)
                ' The value is clamped to 0 or 1, so 5 stores 1 and -3 stores 0.
                _CurrentImage = Math.Min(Math.Max(0, value), 1)
                Me.Invalidate()
            End Set
        End Property
        Private _DrawColormapped As Boolean = True
        Public Property DrawColormapped() As Boolean
            Get
                Return _DrawColormapped
            End Get
            Set(ByVal value As Boolean)
                _DrawColormapped = value
                Me.Invalidate()
            End Set
        End Property
        ''' <summary>
        ''' Set by the mouse enter and leave handlers and read only in OnPaint to decide whether to
        ''' draw the hover border.
        ''' </summary>
        Private MouseIsOver As Boolean = False

        Sub New()
            Me.SetStyle(ControlStyles.AllPaintingInWmPaint, True)
            Me.SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            Me.SetStyle(ControlStyles.ResizeRedraw, True)
            Me.SetStyle(ControlStyles.UserPaint, True)
            Me.ForeColor = Color.White
            Me.BackColor = Color.MediumBlue
            Me._DrawColormapped = True
            Me._CurrentImage = 0
        End Sub
        Sub New(Image1 As Image, Image2 As Image)
            Me.New()
            Me.Image1 = Image1
            Me.Image2 = Image2
        End Sub
        ''' <summary>
        ''' Any color other than pure white or pure black keeps its original value.
        ''' </summary>
        Private Sub DrawImageColorMapped(g As Graphics, location As Point, image As Image)
            Using imgattr As New ImageAttributes()
            Dim r(1) As ColorMap

            r(0) = New ColorMap()
            r(0).OldColor = Color.White
            r(0).NewColor = Color.Transparent
            r(1) = New ColorMap()
            r(1).OldColor = Color.Black
            r(1).NewColor = Me.ForeColor

            imgattr.SetRemapTable(r)
            Dim rc As Rectangle = New Rectangle(0, 0, image.Width, image.Height)
            ' The three points are the destination's upper-left, upper-right and lower-left
            ' corners, matching the image size so it is drawn unscaled.
            g.DrawImage(image, {location, New Point(location.X + image.Width, location.Y), New Point(location.X, location.Y + image.Height)}, rc, GraphicsUnit.Pixel, imgattr)
            End Using
        End Sub
        Protected Overrides Sub OnMouseEnter(e As EventArgs)
            MyBase.OnMouseEnter(e)
            Me.MouseIsOver = True
            Me.Invalidate()
        End Sub
        Protected Overrides Sub OnMouseLeave(e As EventArgs)
            MyBase.OnMouseLeave(e)
            Me.MouseIsOver = False
            Me.Invalidate()
        End Sub
        Protected Overrides Sub OnPaint(pevent As System.Windows.Forms.PaintEventArgs)

            ' The border rectangle is one pixel smaller than the client area because DrawRectangle
            ' covers width+1 by height+1 pixels.
            Dim r As Rectangle = New Rectangle(Me.ClientRectangle.X, Me.ClientRectangle.Y, Me.ClientRectangle.Width - 1, Me.ClientRectangle.Height - 1)

            ' The gradient runs over a fixed band from y=-5 to y=20, and taller controls repeat
            ' its pattern below that.
            Using lgb As New LinearGradientBrush(New Point(0, -5), New Point(0, 20), Color.FromArgb(59, 128, 237), Color.FromArgb(49, 106, 197))
                pevent.Graphics.FillRectangle(lgb, ClientRectangle)
            End Using

            Dim img As Image
            Select Case Me.CurrentImage
                Case 0
                    img = Me.Image1
                Case Else
                    img = Me.Image2
            End Select
            If img IsNot Nothing Then
                If DrawColormapped Then
                    ' Centered, then shifted by one pixel up and left; for example, a 16 px image
                    ' in a 40 px wide control is placed at x = 20 - 8 - 1 = 11.
                    Me.DrawImageColorMapped(pevent.Graphics, New Point(CInt(ClientRectangle.Width / 2 - (img.Width / 2)) - 1, CInt(ClientRectangle.Height / 2 - (img.Height / 2)) - 1), img)
                Else
                    pevent.Graphics.DrawImage(img, New Point(CInt(ClientRectangle.Width / 2 - (img.Width / 2)) - 1, CInt(ClientRectangle.Height / 2 - (img.Height / 2)) - 1))
                End If
            End If
            If MouseIsOver Then pevent.Graphics.DrawRectangle(Pens.White, r)

        End Sub

        ''' <summary>
        ''' Handles the base Click, so the flip 0 to 1 and back happens before the shadowing Click
        ''' event reaches its handlers.
        ''' </summary>
        Private Sub ToggleButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Click
            Dim CurImg As Integer = Me.CurrentImage + 1
            If CurImg > 1 Then CurImg = 0
            Me.CurrentImage = CurImg
            RaiseEvent Click(sender, e)
        End Sub
    End Class


End Namespace
