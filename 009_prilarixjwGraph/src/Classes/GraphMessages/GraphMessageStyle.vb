' Holds how a graph message looks. By default it is visible, with black text in a white box, a
' one-unit black border, 5-unit padding and a semi-transparent dark grey shadow offset by (2, 2).
' The font is set only through the constructor and is hidden from the property browser.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms

Namespace Classes.GraphMessages

    Public Class GraphMessageStyle
        Public Sub New(font As Font)
            Me.Font = font
        End Sub

        Public Property Visible As Boolean = True

        Public Property TextColor As Color = Color.Black

        Public Property BackgroundColor As Color = Color.White

        Public Property BorderColor As Color = Color.Black

        Public Property BorderThickness As Single = 1

        Public Property Padding As New Padding(5)

        Public Property ShadowColor As Color = Color.FromArgb(200, 50, 50, 50)

        Public Property ShadowOffset As New Point(2, 2)

        <Browsable(False)>
        Public Property Font As Font

    End Class

End Namespace
