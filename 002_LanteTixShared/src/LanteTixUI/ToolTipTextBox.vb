' A text box that shows its TooltipText just below itself while it has focus and hides it when
' focus leaves. It creates and disposes its own ToolTip.
Imports System.Windows.Forms

Namespace LanteTixUI
Public Class ToolTipTextBox
    Inherits TextBox

    Private ReadOnly tooltip As ToolTip


    Public Sub New()
        tooltip = New ToolTip With {.ShowAlways = True}
    End Sub
    Private tttext As String = String.Empty
    Public Property TooltipText As String
        Get
            Return tttext
        End Get
        Set(value As String)
            tttext = value
        End Set
    End Property
    Protected Overrides Sub OnEnter(e As EventArgs)
        MyBase.OnEnter(e)
        If Not String.IsNullOrEmpty(tttext) Then
            ' The offset (0, Height) anchors the tip at the bottom-left corner, and empty text
            ' shows nothing.
            tooltip.Show(tttext, Me, 0, Height)
        End If
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        tooltip.Hide(Me)
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        MyBase.Dispose(disposing)
        ' The ToolTip is created by this control, so it is disposed along with it.
        tooltip.Dispose()
    End Sub
End Class
End Namespace
