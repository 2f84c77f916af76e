' Reports horizontal DPI, either of a control's surface or of the screen through a null window
' handle, and its ratio to 96 DPI, so that 144 DPI gives a scale of 1.5.
Namespace LanteTixUI
Public Class LanteTixUICommon
    Public Shared Function GetDPI(c As Control) As Single
        Using graphics As Graphics = c.CreateGraphics()
            Return graphics.DpiX
        End Using
    End Function
    Public Shared Function GetDPIScale(c As Control) As Single
        Return GetDPI(c) / 96.0F
    End Function
    Public Shared Function GetDPI() As Single
        Using graphics As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            Return graphics.DpiX
        End Using
    End Function
    Public Shared Function GetDPIScale() As Single
        Return GetDPI() / 96.0F
    End Function

End Class

End Namespace
