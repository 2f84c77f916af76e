' Makes a DataGridView subclass that double-buffers its drawing and has a light background. It
' also sends one fixed Win32 UI-state update message to its window as soon as the handle exists.
Imports System.Windows.Forms
Namespace UserInterface
Public Class BRILATODataGridview
    Inherits DataGridView
    Public Sub New()
        MyBase.New()
        DoubleBuffered = True
        BackgroundColor = Color.GhostWhite
    End Sub
    Private Const WM_UPDATEUISTATE As Integer = &H128
    Private Declare Sub SendMessage Lib "User32.dll" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal msg As UInteger, ByVal wParam As Integer, ByVal lParam As Integer)
    Protected Overrides Sub OnHandleCreated(ByVal e As System.EventArgs)
        MyBase.OnHandleCreated(e)
        ' Sent after the base handler runs, because the window handle only exists from this point
        ' on.
        SendMessage(Me.Handle, WM_UPDATEUISTATE, &H10002, 0)
    End Sub
End Class
End Namespace
