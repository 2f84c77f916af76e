' Declares a disposable form contract that sets a header text, shows one Control, resizes, and
' opens as a dialog, optionally over a parent window.
Namespace GraphStylesv2
Public Interface IControlDisplayForm
    Inherits IDisposable

    Sub SetHeaderText(ByVal text As String)

    Sub ShowControl(ByVal c As Control)

    Function ShowDialog() As System.Windows.Forms.DialogResult

    Function ShowDialog(parent As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult

    Sub DoResize(size As Size)

End Interface
End Namespace
