Imports System.Drawing.Drawing2D

Namespace GeneralTools
    ''' <summary>PictureBox that scales its image with the chosen interpolation mode.</summary>
    Public Class InterpolatedPictureBox
        Inherits PictureBox

        Public Property Interpolation As InterpolationMode = InterpolationMode.HighQualityBicubic

        Protected Overrides Sub OnPaint(pe As PaintEventArgs)
            pe.Graphics.InterpolationMode = Interpolation
            MyBase.OnPaint(pe)
        End Sub
    End Class
End Namespace
