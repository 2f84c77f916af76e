Namespace EquivalentCircuitv2
    ''' <summary>Description text drawn under a circuit element, and its font.</summary>
    Public Class ElementStyles
        Public Property Description As String = ""
        Public Property DescriptionFontName As String = "Arial"
        Public Property DescriptionFontSize As Single = 8.0F
        Public Property DescriptionFontStyle As FontStyle = FontStyle.Regular
        Public Property DescriptionFontColor As Color = Color.Black
    End Class
End Namespace
