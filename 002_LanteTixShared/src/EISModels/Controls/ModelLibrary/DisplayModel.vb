Imports System.ComponentModel

Namespace EISModels.Controls.ModelLibrary
''' <summary>
''' Tile that draws one model's circuit image and sizes itself to that image.
''' </summary>
Public Class DisplayModel
    Inherits Control

    Private model As LibraryModel
    Private image As Bitmap
    Private imageSize As Size

    Private animationTimer As Timer
    Private animationStart As DateTime
    Private animationActive As Boolean
    Private ReadOnly animationDurationMS As Integer = 250

    Public ReadOnly Property LinkedModel As LibraryModel
        Get
            Return Me.model
        End Get
    End Property

    'not architecute intended, initial design not good enough to handle everything :-(
    Private ReadOnly Property IsUserDef As Boolean
        Get
            If LinkedModel Is Nothing Then
                Return False
            Else
                ' A linked model must have Library set, or painting the border fails.
                Return LinkedModel.Library.IsUserDefinedLibrary
            End If
        End Get
    End Property

    Public Sub New()
        ' Double buffering keeps the 16 ms animation repaints from flickering.
        Me.SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
        Me.Margin = New Padding(1)
        Me.SetAutoSizeMode(Windows.Forms.AutoSizeMode.GrowAndShrink)
        Me.AutoSize = True
        Me.BackColor = Color.White
        ' A 16 ms interval gives about 60 repaints per second.
        Me.animationTimer = New Timer With {
            .Interval = 16,
            .Enabled = False
        }
        AddHandler animationTimer.Tick, AddressOf animationTick
        animationActive = False
    End Sub

    ''' <summary>
    ''' The image is rendered once, with the BackColor at the time of the call; later color changes
    ''' do not re-render it.
    ''' </summary>
    Public Sub SetModel(model As LibraryModel, provider As EISModelProvider, size As Single)
        Me.model = model
        image = provider.GetModelImage(provider.Parse(model.Model), size, Me.BackColor)
        imageSize = image.Size
        ' Resizes the tile to the new image straight away.
        ApplyAutosize()
    End Sub

    Public Function GetTooltip() As String
        If model Is Nothing Then
            Return "Unbound"
        End If
        Dim sb As New System.Text.StringBuilder
        sb.AppendLine(model.Model)
        sb.Append(model.GetCommentString)
        Return sb.ToString
    End Function

    Private Function GetModelSize() As Size
        If image Is Nothing Then
            ' Placeholder size used until a model is set.
            Return New Size(40, 30)
        Else
            Return imageSize
        End If
    End Function

    Private Sub ApplyAutosize()
        If AutoSize Then
            SetBoundsCore(Left, Top, Width, Height, BoundsSpecified.Size)
        End If
    End Sub

    ''' <summary>
    ''' Ignores the proposed size; the tile is always exactly its image size.
    ''' </summary>
    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        Return GetModelSize()
    End Function

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        ' While AutoSize is on, any requested size is replaced by the image size.
        If AutoSize AndAlso (specified And BoundsSpecified.Size) <> 0 Then
            Dim size As Size = GetModelSize()
            width = size.Width
            height = size.Height
        End If
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Protected Overrides Sub OnPaintBackground(pevent As PaintEventArgs)
        MyBase.OnPaintBackground(pevent)
        pevent.Graphics.Clear(BackColor)
    End Sub

    ''' <summary>
    ''' Draw order matters: the check mark goes over the image, and the border is drawn last so
    ''' nothing covers it.
    ''' </summary>
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)
        DrawCircuitImage(e)
        DrawAnimation(e)
        DrawUserDefMarker(e)
        DrawBorder(e)
    End Sub

    Public Overridable Sub DrawBorder(e As PaintEventArgs)
        If IsUserDef Then
            ' DrawRectangle covers width+1 pixels, so Width - 2 places this inner line just inside
            ' the black outer line at Width - 1.
            e.Graphics.DrawRectangle(Pens.ForestGreen, 0, 0, Width - 2, Height - 2)
        Else
            e.Graphics.DrawRectangle(Pens.LightSteelBlue, 0, 0, Width - 2, Height - 2)
        End If
        e.Graphics.DrawRectangle(Pens.Black, 0, 0, Width - 1, Height - 1)
    End Sub

    Public Overridable Sub DrawCircuitImage(e As PaintEventArgs)
        If image Is Nothing Then
            Using drawFormat As New StringFormat(StringFormat.GenericTypographic)
                drawFormat.Alignment = StringAlignment.Center
                drawFormat.LineAlignment = StringAlignment.Center
                e.Graphics.DrawString("----", Font,
                                      Brushes.Black, e.ClipRectangle,
                                                 format:=drawFormat)
            End Using
        Else
            e.Graphics.DrawImageUnscaled(image, 0, 0)
        End If
    End Sub

    Private Sub DrawAnimation(e As PaintEventArgs)
        If animationActive Then
            ' Progress comes from wall-clock time, not tick count, so the length stays 250 ms even
            ' if ticks are late.
            Dim timeDelta As TimeSpan = DateTime.Now - animationStart
            Dim timeDeltaMS As Double = timeDelta.TotalMilliseconds
            If timeDeltaMS >= animationDurationMS Then
                ' Stopping here also stops the timer, which ends the repaint loop.
                stopClickAnimation()
                Exit Sub
            End If
            Dim animFactor As Double = timeDeltaMS / animationDurationMS
            animFactor = Math.Max(Math.Min(animFactor, 1.0), 0.0)
            Using attr As New Imaging.ImageAttributes, image As Bitmap = My.Resources.ItemOK

                'scale checkmark to 16x16
                Dim imgwidth As Integer = 16

                'adjust opacity (alpha channel)
                Dim opacity As Double = 1.0 - 2 * System.Math.Abs(animFactor - 0.5)
                Dim cm As New Imaging.ColorMatrix() With {
                    .Matrix33 = CSng(opacity)
                }
                attr.SetColorMatrix(cm)

                ' Check mark sits in the bottom-right corner, inset by 1 pixel.
                e.Graphics.DrawImage(image, New Rectangle(Width - imgwidth - 1, Height - imgwidth - 1, imgwidth, imgwidth), 0, 0, image.Width, image.Height, GraphicsUnit.Pixel, attr)
            End Using
        End If
    End Sub

    Public Overridable Sub DrawUserDefMarker(e As PaintEventArgs)

    End Sub

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        If CType(e, MouseEventArgs).Button = MouseButtons.Left Then
            startClickAnimation()
        End If
    End Sub

    Private Sub startClickAnimation()
        animationActive = True
        ' A click during an animation restarts it from zero.
        animationStart = DateTime.Now
        animationTimer.Start()
        Invalidate()
    End Sub

    Private Sub stopClickAnimation()
        animationActive = False
        animationTimer.Stop()
        Invalidate()
    End Sub

    Private Sub animationTick(sender As Object, e As EventArgs)
        ' Each tick only repaints; DrawAnimation works out the frame and stops the animation when
        ' it is done.
        Invalidate()
    End Sub

End Class
End Namespace
