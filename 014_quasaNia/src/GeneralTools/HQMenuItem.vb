' Menu item that sets high-quality bicubic interpolation and compositing on the Graphics before
' the standard painting runs.
Imports System.Drawing.Drawing2D

Namespace GeneralTools
Public Class HQMenuItem
    Inherits ToolStripMenuItem

    Public Sub New()
        MyBase.New()

    End Sub

    Public Sub New(ByVal text As String)
        MyBase.New(text)
    End Sub

    Protected Overrides Sub OnPaint(ByVal e As System.Windows.Forms.PaintEventArgs)
        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
        e.Graphics.CompositingQuality = CompositingQuality.HighQuality
        ' These are set first so the base painting uses them.
        MyBase.OnPaint(e)
    End Sub

End Class
End Namespace
