' Shows rich text like a label by keeping focus, enable and set-cursor window messages from
' reaching the RichTextBox handler.
Imports System.Windows.Forms
Namespace GeneralTools.CustomControls
    Public Class RichTextLabel : Inherits RichTextBox

        Const WM_SETFOCUS As Integer = &H7
        Const WM_ENABLE As Integer = &HA
        Const WM_SETCURSOR As Integer = &H20

        Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)

            ' These three messages are dropped outright; all others go to the base.
            If m.Msg = WM_SETFOCUS OrElse m.Msg = WM_ENABLE OrElse m.Msg = WM_SETCURSOR Then Return
            MyBase.WndProc(m)
        End Sub

    End Class
End Namespace
