' Base form that sets shared colors, an icon, screen-centered start and a default Cancel result,
' and keeps a DPI value and scale that it updates when the form's DPI changes. It can hide instead
' of closing on a user close and can add the composited extended window style. With UseFastResize,
' it stops window redraw and layout from OnResizeBegin until OnResizeEnd, and around single
' resizes, then repaints once.
Namespace LanteTixUI
Public Class RxBaseForm3
    Inherits Form

    ''' <summary>
    ''' With WM_SETREDRAW, wParam 0 stops redrawing the window and 1 turns it back on.
    ''' </summary>
    Private Const WM_SETREDRAW As Integer = &HB

    Private Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As IntPtr,
        ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer


    Private dpi_val As Single
    Private dpi_scale As Single

    Private isResizeBegin As Boolean = False

    ''' <summary>
    ''' This setting is shared and is read only when a window handle is created, so it affects forms
    ''' whose handles are created after it is set.
    ''' </summary>
    Public Shared Property UseWSEXCOMPOSITED As Boolean = False

    Public ReadOnly Property DPI As Single
        Get
            Return dpi_val
        End Get
    End Property

    Public ReadOnly Property DPICurrent As Single
        Get
            Return LanteTixUICommon.GetDPI(Me)
        End Get
    End Property

    Public ReadOnly Property DPIScalingFactor As Single
        Get
            Return dpi_scale
        End Get
    End Property

    Public Property HideOnClose As Boolean


    Public Sub New()
        DoubleBuffered = True
        SetStyle(ControlStyles.OptimizedDoubleBuffer, True)
        ForeColor = Color.MediumBlue
        BackColor = Color.LightSteelBlue
        Icon = My.Resources.LanteTix3_Icon_256_v4
        StartPosition = FormStartPosition.CenterScreen
        DialogResult = DialogResult.Cancel

        ' Captured once here and afterwards changed only by HandleDpiChanged; DPICurrent queries fresh
        ' each time.
        dpi_val = LanteTixUICommon.GetDPI(Me)
        dpi_scale = LanteTixUICommon.GetDPIScale(Me)

        ' Form.DpiChanged (.NET Framework 4.7) is missing in Mono's Windows Forms, where overriding
        ' OnDpiChanged keeps the class from loading; the handler is therefore bound by reflection.
        Dim dpiEvent = GetType(Form).GetEvent("DpiChanged")
        If dpiEvent IsNot Nothing Then
            Dim handler = GetType(RxBaseForm3).GetMethod(NameOf(HandleDpiChanged), Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            dpiEvent.AddEventHandler(Me, [Delegate].CreateDelegate(dpiEvent.EventHandlerType, Me, handler))
        End If
    End Sub

    ''' <summary>
    ''' When set, resizing runs with redraw and layout suspended, followed by a single repaint.
    ''' </summary>
    Protected Property UseFastResize As Boolean

    Protected Overrides ReadOnly Property CreateParams As CreateParams
        Get
            Dim s As CreateParams = MyBase.CreateParams
            If UseWSEXCOMPOSITED Then
                ' &H2000000 is the WS_EX_COMPOSITED extended style, which paints the window and
                ' its children bottom-to-top with double buffering.
                s.ExStyle = s.ExStyle Or &H2000000
            End If
            Return s
        End Get
    End Property

    ''' <summary>
    ''' The base handler runs first; only closes started by the user become a hide with the close
    ''' canceled, while closes from code or shutdown still go through.
    ''' </summary>
    Protected Overrides Sub OnFormClosing(e As FormClosingEventArgs)
        MyBase.OnFormClosing(e)
        If HideOnClose AndAlso e.CloseReason = CloseReason.UserClosing Then
            Me.Hide()
            e.Cancel = True
        End If
    End Sub

    ''' <summary>
    ''' The argument is read late-bound because the DPI event-args type is not referenced directly;
    ''' for example, 144 dpi gives a scale of 144 / 96 = 1.5.
    ''' </summary>
    Private Sub HandleDpiChanged(sender As Object, e As EventArgs)
        Dim dpiNew As Integer = CObj(e).DeviceDpiNew
        dpi_val = dpiNew
        dpi_scale = dpiNew / 96.0F
    End Sub

    Protected Overrides Sub OnResize(e As EventArgs)
        ' During a drag resize, drawing is already suspended by OnResizeBegin, so only resizes
        ' outside a drag, such as maximizing, are wrapped here.
        If UseFastResize AndAlso Not isResizeBegin Then
            SuspendDrawing()
            SuspendLayout()
            MyBase.OnResize(e)
            ResumeLayout()
            ResumeDrawing()
        Else
            MyBase.OnResize(e)
        End If
    End Sub

    ''' <summary>
    ''' Suspension starts here and is undone in OnResizeEnd; the flag tells OnResize not to suspend
    ''' a second time.
    ''' </summary>
    Protected Overrides Sub OnResizeBegin(e As EventArgs)
        If UseFastResize Then
            SuspendDrawing()
            SuspendLayout()
        End If
        isResizeBegin = True
        MyBase.OnResizeBegin(e)
    End Sub

    Protected Overrides Sub OnResizeEnd(e As EventArgs)
        MyBase.OnResizeEnd(e)
        isResizeBegin = False
        If UseFastResize Then
            ResumeLayout()
            ResumeDrawing()
        End If
    End Sub

    ''' <summary>
    ''' Refresh is needed because painting that was skipped while redraw was off would otherwise not
    ''' appear.
    ''' </summary>
    Private Sub ResumeDrawing()
        Dim message As Message = Message.Create(Me.Handle, WM_SETREDRAW, New IntPtr(1), IntPtr.Zero)
        Me.DefWndProc(message)
        Me.Refresh()
    End Sub

    Private Sub SuspendDrawing()
        Dim message As Message = Message.Create(Me.Handle, WM_SETREDRAW, IntPtr.Zero, IntPtr.Zero)
        Me.DefWndProc(message)
    End Sub

End Class
End Namespace
