''' <summary>
''' Tab control that, outside the designer and while HideTabs is true (the default from
''' construction), answers one window message with result 1 instead of passing it to the base
''' control.
''' </summary>
Public Class NoTabControl
    Inherits TabControl

    Private _HideTabs As Boolean

    Public Sub New()
        HideTabs = True
    End Sub

    Public Property HideTabs As Boolean
        Get
            Return _HideTabs
        End Get
        Set(value As Boolean)
            _HideTabs = value
        End Set
    End Property

    Protected Overrides Sub WndProc(ByRef m As Message)
        If m.Msg = Convert.ToInt32("0x1328", 16) And Not Me.DesignMode AndAlso HideTabs Then
            m.Result = New IntPtr(1)
            Return
        End If
        MyBase.WndProc(m)
    End Sub
End Class
