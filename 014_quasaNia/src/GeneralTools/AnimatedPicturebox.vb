' Cycles a PictureBox through a list of frames on a WinForms timer. The constructors and Addimage
' store clones, so the control owns every frame it holds and disposes them in Dispose or
' RemoveFrame. The timer starts disabled and runs only while AnimationEnabled is True. Each tick
' advances a shared index and assigns the next frame to Image.
Namespace GeneralTools
Public Class AnimatedPicturebox
    Inherits PictureBox
    Dim ImageList As New List(Of Image)
    Public Sub New()
        tmr = New Windows.Forms.Timer With {.Interval = 100, .Enabled = False}
    End Sub
    Public Sub New(images As List(Of Image))

        For i As Integer = 0 To images.Count - 1
            ImageList.Add(images(i).Clone)
        Next

        tmr = New Windows.Forms.Timer With {.Interval = 100, .Enabled = False}

    End Sub
    Public Sub New(images() As Image)
        Me.New(images.ToList)
    End Sub
    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then
            For Each i In ImageList
                i.Dispose()
            Next
            ImageList.Clear()
            tmr.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    WithEvents tmr As System.Windows.Forms.Timer
    Public Property Interval As Integer
        Get
            Return tmr.Interval
        End Get
        Set(value As Integer)
            tmr.Interval = value
        End Set
    End Property
    Public Property FPS As Double
        Get
            Return (1000 / tmr.Interval)
        End Get
        Set(value As Double)
            If value > 0 Then
                ' Converts frames per second to a millisecond interval: 30 FPS gives CInt(33.3) =
                ' 33 ms. Rates above 2000 would round to 0, so the interval is held at 1 ms. Zero
                ' or negative values are ignored.
                tmr.Interval = Math.Max(1, CInt(1000 / value))
            End If
        End Set
    End Property
    Public Property AnimationEnabled As Boolean
        Get
            Return tmr.Enabled
        End Get
        Set(value As Boolean)
            tmr.Enabled = value
        End Set
    End Property
    Public Sub ResetImageList()
        imageindex = 0
    End Sub
    Public Sub Addimage(image As Image)
        ImageList.Add(image.Clone)
    End Sub
    Public Sub RemoveFrame(index As Integer)
        If ImageList.Count > index Then
            Dim frame As Image = ImageList(index)
            ImageList.RemoveAt(index)
            ' Clears Image first when the removed frame is the one on display, so the control
            ' never paints a disposed image.
            If Me.Image Is frame Then
                Me.Image = Nothing
            End If
            frame.Dispose()
        End If
    End Sub
    Dim imageindex As Integer
    Private Sub tmr_Tick(sender As Object, e As EventArgs) Handles tmr.Tick
        If IsNothing(ImageList) = False AndAlso ImageList.Count > 0 Then

            imageindex += 1
            ' The index wraps to 0 once it reaches Count, so a list of 3 frames shows indices 1,
            ' 2, 0, 1 on successive ticks.
            If imageindex >= ImageList.Count Then
                imageindex = 0
            End If
            Me.Image = ImageList(imageindex)
        End If
    End Sub

End Class
End Namespace
