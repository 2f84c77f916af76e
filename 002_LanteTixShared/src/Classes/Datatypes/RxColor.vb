Namespace Classes.Datatypes

    ''' <summary>
    ''' A serializable ARGB colour. The graph styles store it (A, R, G, B are the JSON fields) and
    ''' convert it to and from GDI colours for drawing.
    ''' </summary>
    Public Class RxColor

        Public Property A As Byte = 255
        Public Property R As Byte
        Public Property G As Byte
        Public Property B As Byte

        Public Sub New()
        End Sub

        Public Sub New(r As Byte, g As Byte, b As Byte)
            Me.New(255, r, g, b)
        End Sub

        Public Sub New(a As Byte, r As Byte, g As Byte, b As Byte)
            Me.A = a
            Me.R = r
            Me.G = g
            Me.B = b
        End Sub

        ''' <summary>A new fully transparent colour on each call, so a caller may change it.</summary>
        Public Shared ReadOnly Property Transparent As RxColor
            Get
                Return New RxColor(0, 255, 255, 255)
            End Get
        End Property

        Public Shared Function FromGDI(c As Color) As RxColor
            Return New RxColor(c.A, c.R, c.G, c.B)
        End Function

        Public Function ToGDI() As Color
            Return Color.FromArgb(A, R, G, B)
        End Function

        Public Function Duplicate() As RxColor
            Return New RxColor(A, R, G, B)
        End Function

        ''' <summary>A copy of this colour with the given alpha value.</summary>
        Public Function SetAlpha(alpha As Byte) As RxColor
            Return New RxColor(alpha, R, G, B)
        End Function

    End Class

End Namespace
