' Renders a horizontal strip of circuit pictures for one group, maps mouse positions back to the
' circuit under them, and reports clicks and context-menu choices through events.
' RefreshCircuitImages should run after CircuitsToShow and Provider are set. It composes one
' bitmap into pbImages and rebuilds CircuitLocs, which QueryLocation and QueryBounds search. The
' mouse and menu handlers rely on that list, so clicks before a refresh find no circuit. A left
' click also starts a short timer-driven highlight, drawn in pbImages.Image over the background
' strip.
Imports System.Windows.Forms

Namespace EquivalentCircuitv2
Public Class CircuitImageList
    ''' <summary>
    ''' Pairs a circuit string with the rectangle its picture occupies in the composed strip.
    ''' </summary>
    Private Structure CircuitLocation
        Public Bounds As Rectangle
        Public Circuit As String

        Public Sub New(Bounds As Rectangle, circuit As String)
            Me.Bounds = Bounds
            Me.Circuit = circuit
        End Sub
    End Structure
    Public Property Group As String
    Public Property Provider As clsChainProvider
    Public Property CircuitsToShow As List(Of String)
    ''' <summary>
    ''' Rebuilt on every refresh in the same order as CircuitsToShow, so it goes stale if
    ''' CircuitsToShow changes without a refresh.
    ''' </summary>
    Private CircuitLocs As List(Of CircuitLocation)
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        CircuitsToShow = New List(Of String)
        CircuitLocs = New List(Of CircuitLocation)
        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Each circuit is drawn by Provider at 0.7 times the DPI scale, placed left to right with a
    ''' one-pixel gap, and vertically centred against the tallest picture.
    ''' </summary>
    Public Sub RefreshCircuitImages()
        If Me.pbImages.BackgroundImage IsNot Nothing Then
            Me.pbImages.BackgroundImage.Dispose()
            Me.pbImages.BackgroundImage = Nothing
        End If
        ' Scale relative to 96 DPI; at 144 DPI sc is 1.5, so the placeholder bitmap becomes 375 by
        ' 60 pixels and circuits are drawn at 1.05.
        Dim sc = 1.0F
        Using g = Graphics.FromHwnd(IntPtr.Zero)
            sc = g.DpiX / 96.0F
        End Using
        ' With nothing to show, the hit-test list is emptied so clicks do nothing, and a
        ' placeholder message is drawn instead.
        If CircuitsToShow Is Nothing OrElse CircuitsToShow.Count = 0 Then
            CircuitLocs = New List(Of CircuitLocation)
            Dim bmp = New Bitmap(CInt(250 * sc), CInt(40 * sc))
            Using g = Graphics.FromImage(bmp)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                Using f = New Font("Arial", 12, FontStyle.Bold)
                    g.DrawString("No items in this group.", f, Brushes.Gray, New PointF(10, 10))
                End Using
            End Using
            Me.pbImages.BackgroundImage = bmp
            Me.pbImages.Size = Me.pbImages.BackgroundImage.Size
            Exit Sub
        End If

        Dim imgs = New List(Of Bitmap)
        CircuitLocs = New List(Of CircuitLocation)
        For Each c In Me.CircuitsToShow
            imgs.Add(Provider.GetChainImage(Provider.ChainFromString(c), 0.7 * sc, Color.White, False))
        Next
        ' Example: widths 100, 120 and 80 give totalWidth 302, two extra pixels for gaps; offsets
        ' become 0, 101 and 222, and gray separators sit at x 99 and 220.
        Dim Height = (From i In imgs Select imgHeight = i.Height).Max
        Dim totalWidth = (From i In imgs Select i.Width).Sum + (imgs.Count - 1)
        Dim resultimage = New Bitmap(totalWidth, Height)
        Using g = Graphics.FromImage(resultimage)
            Using p = New Pen(Color.Gray, 2)
                p.Alignment = Drawing2D.PenAlignment.Outset
                g.Clear(Color.White)

                Dim offset = 0
                For ixImage = 0 To imgs.Count - 1
                    ' The clickable rectangle spans the full strip height, so a click above or
                    ' below a shorter picture still selects it.
                    Dim location = New Rectangle(New Point(offset, 0), New Size(imgs(ixImage).Width, Height))
                    g.DrawImageUnscaled(imgs(ixImage), New Point(offset, CInt(Height / 2 - imgs(ixImage).Height / 2)))
                    CircuitLocs.Add(New CircuitLocation(location, Me.CircuitsToShow(ixImage)))
                    ' No separator follows the last picture; the border rectangle closes the
                    ' strip.
                    If ixImage < imgs.Count - 1 Then g.DrawLine(p, offset + imgs(ixImage).Width - 1, 0, offset + imgs(ixImage).Width - 1, Height)
                    offset += imgs(ixImage).Width + 1
                Next
                g.DrawRectangle(Pens.Black, 0, 0, resultimage.Width - 1, resultimage.Height - 1)
            End Using
        End Using
        Me.pbImages.BackgroundImage = resultimage
        Me.pbImages.Size = Me.pbImages.BackgroundImage.Size
        ' The pictures have already been drawn into resultimage, so they are no longer needed.
        For Each bmp In imgs
            bmp.Dispose()
        Next
    End Sub

    Public Event CircuitClicked(sender As Object, e As CircuitClickedEventArgs)
    Public Event CircuitToFavorites(sender As Object, e As CircuitClickedEventArgs)
    Public Event RemoveCircuit(sender As Object, e As CircuitClickedEventArgs)
    Private ContextMenuLocation As Point

    Private _ShowRemove As Boolean
    Private _ShowToFavorites As Boolean

    Private Sub pbImages_MouseDown(sender As Object, e As MouseEventArgs) Handles pbImages.MouseDown
        ' Clicks outside every circuit rectangle are ignored for both buttons.
        Dim circuit = QueryLocation(e.Location)
        If circuit = "" Then Exit Sub
        If e.Button = Windows.Forms.MouseButtons.Left Then
            RaiseEvent CircuitClicked(Me, New CircuitClickedEventArgs() With {.CircuitClicked = circuit, .Group = Me.Group})

            'did  mouse click fall inside bounds?
            Dim bounds = QueryBounds(e.Location)
            If bounds.Height > -1 Then
                StartAnimation(bounds)
            End If

        ElseIf e.Button = Windows.Forms.MouseButtons.Right Then
            ' Stored for the menu item handlers, which run later and re-query the circuit under
            ' this point.
            ContextMenuLocation = e.Location
        End If
    End Sub

    Public Class CircuitClickedEventArgs
        Inherits EventArgs
        Public CircuitClicked As String
        Public Group As String
    End Class

    ''' <summary>
    ''' Returns the first rectangle's circuit containing the point, or an empty string when none
    ''' matches.
    ''' </summary>
    Public Function QueryLocation(location As Point) As String
        If CircuitLocs Is Nothing Then Return ""
        For Each c In CircuitLocs
            If c.Bounds.Contains(location) Then
                Return c.Circuit
            End If
        Next

        Return ""
    End Function
    ''' <summary>
    ''' Same search as QueryLocation but returns the rectangle; a miss yields a -1 sized rectangle,
    ''' detected by callers through its negative height.
    ''' </summary>
    Public Function QueryBounds(location As Point) As Rectangle
        If CircuitLocs Is Nothing Then Return New Rectangle(-1, -1, -1, -1)
        For Each c In CircuitLocs
            If c.Bounds.Contains(location) Then
                Return c.Bounds
            End If
        Next

        Return New Rectangle(-1, -1, -1, -1)
    End Function
    Public Property ShowRemove As Boolean
        Get
            Return _ShowRemove
        End Get
        Set(value As Boolean)
            _ShowRemove = value
        End Set
    End Property

    Public Property ShowToFavorites As Boolean
        Get
            Return _ShowToFavorites
        End Get
        Set(value As Boolean)
            _ShowToFavorites = value
        End Set
    End Property

    Private Sub AddToFavoritesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddToFavoritesToolStripMenuItem.Click
        Dim circuit = QueryLocation(ContextMenuLocation)
        If circuit = "" Then Exit Sub
        RaiseEvent CircuitToFavorites(Me, New CircuitClickedEventArgs() With {.CircuitClicked = circuit, .Group = Me.Group})
    End Sub

    Private Sub RemoveToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles RemoveToolStripMenuItem.Click
        Dim circuit = QueryLocation(ContextMenuLocation)
        If circuit = "" Then Exit Sub
        RaiseEvent RemoveCircuit(Me, New CircuitClickedEventArgs() With {.CircuitClicked = circuit, .Group = Me.Group})
    End Sub

    ''' <summary>
    ''' Visibility is reapplied from the two flags each time the menu opens, so the flags can change
    ''' between openings.
    ''' </summary>
    Private Sub ContextMenuStrip1_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles ContextMenuStrip1.Opening
        Me.AddToFavoritesToolStripMenuItem.Visible = ShowToFavorites
        Me.RemoveToolStripMenuItem.Visible = Me.ShowRemove
    End Sub

#Region "Animation"
    Private WithEvents AnimateTimer As New Timer() With {.Interval = 1}
    Private animateBounds As Rectangle
    Private Const animateduration As Integer = 150
    Private animateStart As DateTime
    Private isAnimating As Boolean = False
    ''' <summary>
    ''' Restarting the timer lets a new click replace a running animation; the rectangle is shifted
    ''' one pixel left and narrowed by one.
    ''' </summary>
    Private Sub StartAnimation(Bounds As Rectangle)
        animateStart = DateTime.Now
        animateBounds = Bounds
        animateBounds.X -= 1
        animateBounds.Width -= 1
        AnimateTimer.Stop()
        AnimateTimer.Start()
    End Sub

    Private Sub TimerTick(sender As Object, e As EventArgs) Handles AnimateTimer.Tick
        'Tick the timer - perform one animation step
        Dim secs = (DateTime.Now - animateStart).TotalMilliseconds / animateduration

        ' secs is the elapsed fraction of the 150 ms duration, not seconds: at 75 ms it is 0.5 and
        ' the fill covers the whole rectangle; at 112.5 ms it is 0.75 and the top edge has moved
        ' down half the height.
        If secs > 1 Then
            'We're finished
            StopAnimation()
            Exit Sub
        End If

        'Do one step.
        Dim bmp = New Bitmap(Me.pbImages.BackgroundImage.Width, Me.pbImages.BackgroundImage.Height)
        ' Each frame is a fresh transparent bitmap holding only the translucent blue fill, so the
        ' strip shows through.
        Using g = Graphics.FromImage(bmp)
            Using brush = New SolidBrush(Color.FromArgb(100, 0, 0, 255))
                ' First half grows the fill downward from the top; second half moves the top down
                ' with the height kept full, so the part past the bottom is clipped by the bitmap.
                If secs <= 0.5 Then
                    'first phase - draw from the top of the  rectangle to the step
                    Dim newrect = New Rectangle(animateBounds.Left, animateBounds.Top, animateBounds.Width, animateBounds.Height * (secs / 0.5))
                    g.FillRectangle(brush, newrect)
                Else
                    'second phase - erase top, draw from step to bottom
                    Dim newrect = New Rectangle(animateBounds.Left, animateBounds.Top + (secs - 0.5) / 0.5 * animateBounds.Height, animateBounds.Width, animateBounds.Height)
                    g.FillRectangle(brush, newrect)
                End If
            End Using
        End Using
        'Redraw.

        If pbImages.Image IsNot Nothing Then
            ' The previous frame is disposed before being replaced, so only one overlay bitmap
            ' stays alive.
            pbImages.Image.Dispose()
            pbImages.Image = Nothing
        End If
        pbImages.Image = bmp

    End Sub
    ''' <summary>
    ''' Removes the overlay, leaving only the background strip.
    ''' </summary>
    Private Sub StopAnimation()
        AnimateTimer.Stop()
        If pbImages.Image IsNot Nothing Then
            pbImages.Image.Dispose()
            pbImages.Image = Nothing
        End If

    End Sub
#End Region
End Class
End Namespace
