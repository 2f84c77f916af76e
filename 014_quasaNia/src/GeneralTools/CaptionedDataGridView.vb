' Extends DataGridView to paint a text caption over the grid. Each caption property setter stores
' its value and invalidates, so the next OnPaint redraws. The constructor sets the defaults and
' turns on user painting with double buffering. Once the native handle exists, a window message is
' sent to it.
Imports System.Runtime.InteropServices
Namespace GeneralTools
Public Class CaptionedDataGridView
    Inherits DataGridView

    Private Const WM_UPDATEUISTATE As Integer = &H128

    <DllImport("User32.dll")>
    Private Shared Sub SendMessage(ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer)
    End Sub
    Private _Caption As String
    Public Property Caption As String
        Get
            Return _Caption
        End Get
        Set(value As String)
            _Caption = value
            Invalidate()
        End Set
    End Property
    Private _CaptionFont As Font
    Public Property CaptionFont As Font
        Get
            Return _CaptionFont
        End Get
        Set(value As Font)
            _CaptionFont = value
            Invalidate()
        End Set
    End Property
    Private _ShowCaption As Boolean
    Public Property ShowCaption As Boolean
        Get
            Return _ShowCaption
        End Get
        Set(value As Boolean)
            _ShowCaption = value
            Invalidate()
        End Set
    End Property
    Private _CaptionColor As Color
    Public Property CaptionColor As Color
        Get
            Return _CaptionColor
        End Get
        Set(value As Color)
            _CaptionColor = value
            Invalidate()
        End Set
    End Property
    Private _VerticalLocation As Single
    Public Property VerticalLocation As Single
        Get
            Return _VerticalLocation
        End Get
        Set(value As Single)
            _VerticalLocation = value
            Invalidate()
        End Set
    End Property
    Private _HorizontalLocation As Single
    Public Property HorizontalLocation As Single
        Get
            Return _HorizontalLocation
        End Get
        Set(value As Single)
            _HorizontalLocation = value
            Invalidate()
        End Set
    End Property
    Private _CenterVertical As Boolean
    Public Property CenterVertical As Boolean
        Get
            Return _CenterVertical
        End Get
        Set(value As Boolean)
            _CenterVertical = value
            Invalidate()
        End Set
    End Property
    Private _CenterHorizontal As Boolean
    Public Property CenterHorizontal As Boolean
        Get
            Return _CenterHorizontal
        End Get
        Set(value As Boolean)
            _CenterHorizontal = value
            Invalidate()
        End Set
    End Property
    Public Sub New()
        MyBase.New
        ' Takes the control's Name at construction time as the initial caption; later changes to
        ' Name do not update it.
        _Caption = Me.Name
        _ShowCaption = True
        _CaptionFont = New Font("Arial", 12)
        _CaptionColor = Color.LightGray


        ' With these styles the control paints itself entirely in WM_PAINT through an off-screen
        ' buffer. ResizeRedraw repaints the whole surface on resize, so the vertically centred
        ' caption follows the new height.
        SetStyle(ControlStyles.AllPaintingInWmPaint, True)
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        SetStyle(ControlStyles.ResizeRedraw, True)
        SetStyle(ControlStyles.UserPaint, True)


    End Sub
    Protected Overrides Sub OnHandleCreated(e As EventArgs)
        MyBase.OnHandleCreated(e)
        ' The message is sent here rather than in the constructor because Me.Handle only refers to
        ' a real window once it is created. Doing it in OnHandleCreated also repeats it whenever
        ' the handle is recreated.
        SendMessage(Me.Handle, WM_UPDATEUISTATE, &H10002, 0)
    End Sub


    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The grid is painted first, so the caption is drawn on top of it rather than being
        ' covered.
        MyBase.OnPaint(e)
        If ShowCaption Then

            Using brush As New SolidBrush(CaptionColor)


                Using StrFormat As New StringFormat
                    StrFormat.Alignment = StringAlignment.Near
                    StrFormat.LineAlignment = StringAlignment.Center

                    ' The layout rectangle starts 10 pixels from the left and spans the full
                    ' height. With Near alignment and Center line alignment, a 200-pixel-tall grid
                    ' gets the caption left-aligned at x = 10 and centred around y = 100.
                    e.Graphics.DrawString(Caption, CaptionFont, brush, New RectangleF(10, 0, Width - 10, Height), StrFormat)
                End Using
            End Using

        End If

    End Sub

End Class
End Namespace
