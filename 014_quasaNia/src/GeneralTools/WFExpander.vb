' A collapsible Windows Forms panel draws a bordered group box with a caption and a triangle
' toggle button, and switches between two fixed heights. Expanding or collapsing at runtime moves
' the child controls into a private buffer list and back, so hidden children are detached rather
' than merely invisible. The height properties, the bounds override and the expanded flag
' cooperate so that the panel's height always follows the current state. Mouse handlers turn the
' top padding strip into the clickable toggle and hover area.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Namespace GeneralTools
    Public Class WFExpander
        Inherits Panel

        Private ButtonX As Integer
        Private Const WM_SETREDRAW As Integer = &HB

        Private _IsMouseOverButton As Boolean
        Private Property IsMouseOverButton As Boolean
            Get
                Return _IsMouseOverButton
            End Get
            Set(ByVal value As Boolean)
                ' Repaints only on an actual change, so mouse moves within the same region do not
                ' cause repeated invalidations.
                If value <> _IsMouseOverButton Then
                    _IsMouseOverButton = value
                    Invalidate()
                End If
            End Set
        End Property

        ''' <summary>
        ''' Any requested height is replaced by the height for the current state, so setting Height
        ''' or docking cannot make the panel another size; only the width and position pass through.
        ''' </summary>
        Protected Overrides Sub SetBoundsCore(ByVal x As Integer, ByVal y As Integer, ByVal width As Integer, ByVal height As Integer, ByVal specified As BoundsSpecified)
            'Only necessary for Dock style Top and Bottom

            If IsExpanded Then
                MyBase.SetBoundsCore(x, y, width, ExpandedHeight, specified)
            Else
                MyBase.SetBoundsCore(x, y, width, CollapsedHeight, specified)
            End If
        End Sub

        Private _ExpandedHeight As Integer
        Public Property ExpandedHeight As Integer
            Get
                Return _ExpandedHeight
            End Get
            Set(ByVal value As Integer)
                ' The stored value is always kept, but the visible height changes only if the
                ' panel is currently in the matching state; the other value waits until the next
                ' toggle.
                _ExpandedHeight = value
                If IsExpanded Then Me.Height = value
            End Set
        End Property

        Private _CollapsedHeight As Integer
        Public Property CollapsedHeight As Integer
            Get
                Return _CollapsedHeight
            End Get
            Set(ByVal value As Integer)
                _CollapsedHeight = value
                If Not IsExpanded Then Me.Height = value
            End Set
        End Property

        Private _Caption As String
        Public Property Caption As String
            Get
                Return _Caption
            End Get
            Set(ByVal value As String)
                _Caption = value
                Invalidate()
            End Set
        End Property

        Private _IsExpanded As Boolean
        Public Property IsExpanded As Boolean
            Get
                Return _IsExpanded
            End Get
            Set(ByVal value As Boolean)
                ' The order is height first, then the child transfer. Collapsing snapshots every
                ' child into a new buffer and clears Controls; expanding re-adds that buffer. In
                ' design mode, children are never moved, so the designer keeps seeing and
                ' serializing them.
                If value <> _IsExpanded Then
                    _IsExpanded = value
                    Me.Height = If(value, ExpandedHeight, CollapsedHeight)
                    If Not Me.DesignMode Then
                        If value = True Then
                            Me.Controls.AddRange(ControlBuffer.ToArray)
                        Else
                            ControlBuffer = New List(Of Control)
                            For Each ctl As Control In Me.Controls
                                ControlBuffer.Add(ctl)
                            Next
                            Me.Controls.Clear()
                        End If
                    End If
                    Invalidate()
                End If
            End Set
        End Property

        Public Property ExpanderVisible As Boolean
            Get
                Return _ExpanderVisible
            End Get
            Set(ByVal value As Boolean)
                If value <> _ExpanderVisible Then
                    _ExpanderVisible = value
                    Invalidate()
                End If
            End Set
        End Property

        Public Property AllowMouseExpanding As Boolean
            Get
                Return _AllowMouseExpanding
            End Get
            Set(ByVal value As Boolean)
                _AllowMouseExpanding = value
            End Set
        End Property

        ''' <summary>
        ''' The order matters: the expanded flag is set directly before the heights, so the
        ''' ExpandedHeight setter resizes the panel. Using the field instead of the property also
        ''' avoids the child-transfer logic while the buffer is still Nothing.
        ''' </summary>
        Sub New()
            ResizeRedraw = True
            SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
            SetStyle(ControlStyles.UserPaint, True)
            ' The top padding of 20 is also the clickable caption strip used by the mouse
            ' handlers, so changing it changes the hit area.
            Padding = New Padding(4, 20, 4, 4)
            Caption = Name

            _IsExpanded = True


            Dim scale As Single = 1.0F

            Using g = Me.CreateGraphics()
                ' Scale is the screen DPI relative to 96. At 144 DPI, scale is 1.5, giving an
                ' expanded height of 150 and a collapsed height of 30.
                scale = g.DpiX / 96.0
            End Using

            ExpandedHeight = CInt(100.0F * scale)
            CollapsedHeight = CInt(20.0F * scale)
            ButtonX = 5
            ExpanderVisible = True
            AllowMouseExpanding = True
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)

            ''''''Background code so that defined padding is "covered"
            Dim scale As Single = e.Graphics.DpiX / 96.0
            Dim BorderColor As Color = Me.BackColor
            ' Halving each channel gives a darker border shade of the back color. For example,
            ' (240, 240, 240) becomes (120, 120, 120).
            Dim FillColor = Color.FromArgb(BorderColor.R >> 1, BorderColor.G >> 1, BorderColor.B >> 1)

            e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
            Dim ButtonxPadding As Integer = CInt(25.0F * scale)
            e.Graphics.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit

            Dim rect = Me.ClientRectangle

            Dim Linewidth As Single = 1.0F * scale

            ' Both rectangles start 7 * scale below the top, so the border line runs through the
            ' middle of the caption text row. The second is inset by one line width to draw a
            ' white inner highlight.
            Dim RectF1 As New RectangleF(rect.Left,
                                            rect.Top + 7.0F * scale,
                                            rect.Width - 1, rect.Height - 1 - 7.0F * scale)
            Dim RectF2 As New RectangleF(rect.Left + Linewidth, rect.Top + 7.0F * scale + Linewidth,
                                            rect.Width - 1 - 2 * Linewidth, rect.Height - 1 - 2 * Linewidth - 7.0F * scale)

            Using StrokeBrush As New SolidBrush(FillColor)
                Using Pen As New Pen(StrokeBrush, Linewidth)
                    e.Graphics.DrawRectangles(Pen, {RectF1})
                End Using
            End Using

            Using StrokeBrush As New SolidBrush(Drawing.Color.White)
                Using Pen As New Pen(StrokeBrush, Linewidth)
                    e.Graphics.DrawRectangles(Pen, {RectF2})
                End Using
            End Using

            Using fnt = New Font("Microsoft Sans Serif", 8.25F)
                Dim Size As SizeF = TextRenderer.MeasureText(Caption, fnt)

                Using fill As New SolidBrush(Me.BackColor)
                    ' The caption area is filled with the back color first, which blanks the
                    ' border line behind the text. It starts 25 * scale from the left, leaving
                    ' room for the toggle button at ButtonX.
                    e.Graphics.FillRectangle(fill, CSng(ButtonxPadding), 0, Size.Width, Size.Height)
                    Using txt As New SolidBrush(Me.ForeColor)

                        TextRenderer.DrawText(e.Graphics, Caption, fnt, New Point(ButtonxPadding, 0), Me.ForeColor)
                    End Using
                End Using
            End Using

            If ExpanderVisible Then

                e.Graphics.SmoothingMode = SmoothingMode.AntiAlias
                ' The button is a 12 * scale square at x = 5, drawn in the border color. It is
                ' inset by 4 * scale on each side, so at 96 DPI the arrow fits a 4 by 4 box.
                Dim ButtonSize As Integer = CInt(12.0F * e.Graphics.DpiX / 96.0)

                Dim btnRect As New Rectangle(ButtonX, 0, ButtonSize, ButtonSize)

                Using fill As New SolidBrush(BorderColor)
                    e.Graphics.FillRectangle(fill, btnRect)
                End Using

                Dim StrokeOffset As Integer = CInt((e.Graphics.DpiX / 96.0) * 4.0)
                Dim PointRect As New RectangleF(btnRect.X, btnRect.Y, btnRect.Width, btnRect.Height)
                PointRect.Inflate(-StrokeOffset, -StrokeOffset)

                Dim PointCenterX As Single = PointRect.Left + PointRect.Width / 2.0F
                Dim PointCenterY As Single = PointRect.Top + PointRect.Height / 2.0F


                PointRect.Offset(-1, 0)

                ' With a 4 pixel inner box, AmendWidth is 2 and AmendHeight is 4. The collapsed
                ' arrow is then (cx-1, cy-2), (cx-1, cy+2), (cx+1, cy), pointing right; the
                ' expanded arrow swaps the axes and points down.
                Dim AmendWidth As Single = PointRect.Width * 1.0F / 2.0F
                Dim AmendHeight As Single = PointRect.Width

                Dim ArrowPoints() As PointF

                If Not IsExpanded Then

                    ArrowPoints = {New PointF((PointCenterX) - (AmendWidth / 2.0F), PointCenterY - AmendHeight / 2.0F),
                                   New PointF(PointCenterX - AmendWidth / 2.0F, PointCenterY + AmendHeight / 2.0F),
                                   New PointF(PointCenterX + AmendWidth / 2.0F, PointCenterY)}
                Else
                    ArrowPoints = {New PointF(PointCenterX - (AmendHeight / 2.0F), PointCenterY - (AmendWidth / 2.0F)),
                                  New PointF(PointCenterX + (AmendHeight / 2.0F), PointCenterY - (AmendWidth / 2.0F)),
                                  New PointF(PointCenterX, PointCenterY + (AmendWidth / 2.0F))}
                End If

                ' The lighter blue fill shows hover, driven by IsMouseOverButton from the mouse
                ' handlers.
                Using fill As New SolidBrush(If(IsMouseOverButton, Color.FromArgb(118, 204, 255), Color.FromArgb(0, 152, 241)))
                    Using StrokeBrush As New SolidBrush(Color.FromArgb(32, 114, 167))
                        Using Pen As New Pen(StrokeBrush)
                            e.Graphics.FillPolygon(fill, ArrowPoints)
                            e.Graphics.DrawPolygon(Pen, ArrowPoints)
                        End Using
                    End Using
                End Using
            End If
        End Sub


        Public Sub Collapse()
            IsExpanded = False
        End Sub

        Public Sub Expand()
            IsExpanded = True
        End Sub

        Protected Overrides Sub Dispose(ByVal disposing As Boolean)
            ' While collapsed, the buffered children are not in Controls, so base disposal would
            ' not reach them. They are disposed here explicitly; when expanded, they are children
            ' again and the base class handles them.
            If disposing AndAlso Not IsExpanded AndAlso ControlBuffer IsNot Nothing Then
                For Each ctl As Control In ControlBuffer
                    ctl.Dispose()
                Next
            End If
            MyBase.Dispose(disposing)
        End Sub

        Private ControlBuffer As List(Of Control)
        Private VisibleStates As Dictionary(Of Control, Boolean)

        Private _ExpanderVisible As Boolean

        Private _AllowMouseExpanding As Boolean

        Private Sub WFExpander_MouseLeave(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.MouseLeave
            IsMouseOverButton = False
        End Sub

        Private Sub WFExpander_MouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles MyBase.MouseMove

            ' The hover area is the full-width top strip of height Padding.Top, not just the drawn
            ' arrow square.
            Dim btnRect As New Rectangle(0, 0, Width, Padding.Top)

            If btnRect.Contains(e.Location) Then
                IsMouseOverButton = True
            Else
                IsMouseOverButton = False
            End If
        End Sub

        Private Sub WFExpander_MouseClick(sender As Object, e As MouseEventArgs) Handles MyBase.MouseClick
            ' When mouse expansion is disabled, clicks are ignored entirely, but Expand, Collapse
            ' and IsExpanded still work from code.
            If Not AllowMouseExpanding Then Exit Sub
            Dim btnRect As New Rectangle(0, 0, Width, Padding.Top)
            If btnRect.Contains(e.Location) Then
                IsExpanded = Not IsExpanded
            End If
        End Sub

        Private Sub WFExpander_ControlAdded(sender As Object, e As ControlEventArgs) Handles MyBase.ControlAdded
            ' Controls added while collapsed at runtime are diverted into the buffer and removed
            ' again, so they appear only on the next expand. This relies on ControlBuffer having
            ' been created by an earlier collapse.
            If Not IsExpanded AndAlso Not Me.DesignMode Then
                ControlBuffer.Add(e.Control)
                Controls.Remove(e.Control)
            End If
        End Sub

        <System.Runtime.InteropServices.DllImport("user32.dll", EntryPoint:="SendMessage")>
        Private Shared Function SendMessage(ByVal hWnd As IntPtr,
         ByVal Msg As Integer, ByVal wParam As Boolean, ByVal lParam As IntPtr) _
            As Integer
        End Function
    End Class
End Namespace
