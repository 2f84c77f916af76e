' Draws a button whose image is scaled to fit the client area inside a margin, with an optional
' toggle state. When CheckOnClick is set, OnClick flips Checked, which raises CheckedChanged and
' triggers a repaint. OnPaint then overlays a gold gradient for the checked state and draws
' BaseImage, greyed when the button is disabled. Setters for the image, margin and centring
' invalidate, so the layout is recomputed on the next paint.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Windows
Imports Microsoft.VisualBasic
Imports System.Drawing
Namespace GeneralTools
Public Class ScaledImageButton
    Inherits Button
    ''' <summary>
    ''' Reads and writes the ControlStyles.Selectable flag directly, which decides whether the
    ''' button can take focus.
    ''' </summary>
    Public Overloads Property Selectable As Boolean
        Get
            Return GetStyle(ControlStyles.Selectable)
        End Get
        Set(value As Boolean)
            SetStyle(ControlStyles.Selectable, value)
        End Set
    End Property
    Public Event CheckedChanged As EventHandler

    Public Property CheckOnClick As Boolean = False


    Private _Checked As Boolean
    Public Property Checked As Boolean
        Get
            Return _Checked
        End Get
        Set(value As Boolean)
            ' The event fires only on a real change, so setting the same value twice raises
            ' nothing.
            If (value <> _Checked) Then
                _Checked = value
                Invalidate()

                RaiseEvent CheckedChanged(Me, New EventArgs)

            End If
        End Set
    End Property
    Protected Overrides Sub OnClick(e As EventArgs)
        ' The base call comes first, so Click handlers run and see Checked before it is toggled.
        MyBase.OnClick(e)
        If CheckOnClick Then
            Checked = Not Checked
            Invalidate()
        End If
    End Sub

    Protected Overrides Sub OnPaint(pevent As PaintEventArgs)
        MyBase.OnPaint(pevent)

        ' For a flat button the fill is inset by the border width, so the flat border stays
        ' visible. Other styles get a gradient over the whole client rectangle.
        If Checked AndAlso FlatStyle = FlatStyle.Flat Then
            Dim r As Rectangle = ClientRectangle
            r.Inflate(-FlatAppearance.BorderSize, -FlatAppearance.BorderSize)
            pevent.Graphics.FillRectangle(Brushes.White, r)
            Using brush As New LinearGradientBrush(r, Color.Gold, Color.Khaki, 45.0F, True)
                pevent.Graphics.FillRectangle(brush, r)
            End Using
        ElseIf Checked Then
            DrawGradientRectangle(pevent.Graphics, ClientRectangle, 3, Color.Gold, Color.Khaki)
        End If
        If BaseImage IsNot Nothing Then
            Dim img_size As Integer
            Dim heightIsLimit As Boolean
            ' The image is sized to the smaller of the available height and width. heightIsLimit is True
            ' when height is the limit, and the image is then pinned to the top-left margin.
            ' Otherwise it is centred vertically.
            If ClientSize.Height - ImageMargin.Top - ImageMargin.Bottom <= ClientSize.Width - ImageMargin.Right - ImageMargin.Left Then
                img_size = ClientSize.Height - ImageMargin.Top - ImageMargin.Bottom
                heightIsLimit = True
            Else
                img_size = ClientSize.Width - ImageMargin.Right - ImageMargin.Left
                heightIsLimit = False
            End If
            Dim img_bounds As Size
            ' The image's longer side is scaled to img_size and the other side keeps the aspect
            ' ratio. For example, a 64x32 image in a 100x40 client with 5-pixel margins gets
            ' img_size 30, bounds 30x15 and a top-left corner at (5, 5).
            If (BaseImage.Width >= BaseImage.Height) Then
                img_bounds = New Size(img_size, CInt((img_size / BaseImage.Width) * BaseImage.Height))
            Else
                img_bounds = New Size(CInt((img_size / BaseImage.Height) * BaseImage.Width), img_size)
            End If
            ' Shrinks each side by one pixel but never below 2, so 30x15 becomes 29x14 and a tiny
            ' image still has a drawable size.
            img_bounds = New Size(Math.Max(2, (img_bounds.Width - 1)), Math.Max(2, (img_bounds.Height - 1)))
            Dim rect As Rectangle
            If heightIsLimit Then
                rect = New Rectangle(ImageMargin.Left, ImageMargin.Top, img_bounds.Width, img_bounds.Height)
            Else
                rect = New Rectangle(ImageMargin.Left, CInt(ClientSize.Height / 2 - img_bounds.Height / 2), img_bounds.Width, img_bounds.Height)
            End If
            ' ForceCenter overrides both placements above and centres the image in the full client
            ' rectangle, ignoring the margins.
            If ForceCenter Then
                rect = New Rectangle(CInt(ClientRectangle.Width / 2 - img_bounds.Width / 2), CInt(ClientRectangle.Height / 2 - img_bounds.Height / 2), img_bounds.Width, img_bounds.Height)
            End If
            ' The container scopes the interpolation change to this drawing, and the Finally block
            ' restores the earlier graphics state even if DrawImage throws.
            Dim gd As GraphicsContainer = pevent.Graphics.BeginContainer()
            Try
                pevent.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
                If Enabled Then
                    pevent.Graphics.DrawImage(BaseImage, rect)
                Else
                    ' Each output colour channel becomes 0.3 R + 0.59 G + 0.11 B of the source
                    ' pixel while alpha is kept, which gives a grey version of the image.
                    Dim matrix()() As Single = {New Single() {0.3F, 0.3F, 0.3F, 0, 0},
                                                New Single() {0.59F, 0.59F, 0.59F, 0, 0},
                                                New Single() {0.11F, 0.11F, 0.11F, 0, 0},
                                                New Single() {0, 0, 0, 1, 0},
                                                New Single() {0, 0, 0, 0, 1}}
                    Using atr As New System.Drawing.Imaging.ImageAttributes()
                        atr.SetColorMatrix(New Imaging.ColorMatrix(matrix))
                        pevent.Graphics.DrawImage(BaseImage, rect, 0, 0, BaseImage.Width, BaseImage.Height, GraphicsUnit.Pixel, atr)
                    End Using
                End If
            Finally
                pevent.Graphics.EndContainer(gd)
            End Try
        End If
    End Sub
    Public Sub New()
        ' The image size depends on ClientSize, so the whole control is repainted whenever it is
        ' resized.
        SetStyle(ControlStyles.ResizeRedraw, True)
    End Sub

    Private _ImageMargin As Padding = New Padding(5)
    Public Property ImageMargin As Padding
        Get
            Return _ImageMargin
        End Get
        Set(value As Padding)
            _ImageMargin = value
            Invalidate()
        End Set
    End Property

    Private _BaseImage As Image
    Public Property BaseImage As Image
        Get
            Return _BaseImage
        End Get
        Set(value As Image)
            ' Only the reference is stored; the button neither copies nor disposes the image.
            _BaseImage = value
            Invalidate()
        End Set
    End Property
    Private _ForceCenter As Boolean = False
    Public Property ForceCenter As Boolean
        Get
            Return _ForceCenter
        End Get
        Set(value As Boolean)
            If value <> _ForceCenter Then
                _ForceCenter = value
                Invalidate()
            End If
        End Set
    End Property
End Class
End Namespace
