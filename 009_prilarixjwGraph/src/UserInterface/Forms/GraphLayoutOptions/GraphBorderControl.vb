' Presents four numeric input controls as one Padding value, reading and writing each edge through
' a private integer property.
Namespace UserInterface.Forms.GraphLayoutOptions
Friend Class GraphBorderControl
    ''' <summary>
    ''' CInt rounds a fractional control value to the nearest integer, sending halves to the even
    ''' number, so 2.5 gives 2.
    ''' </summary>
    Private Property LeftBorder As Integer
        Get
            Return CInt(Me.numBorderLeft.Value)
        End Get
        Set(value As Integer)
            Me.numBorderLeft.Value = value
        End Set
    End Property

    Private Property TopBorder As Integer
        Get
            Return CInt(Me.numBorderTop.Value)
        End Get
        Set(value As Integer)
            Me.numBorderTop.Value = value
        End Set
    End Property

    Private Property RightBorder As Integer
        Get
            Return CInt(Me.numBorderRight.Value)
        End Get
        Set(value As Integer)
            Me.numBorderRight.Value = value
        End Set
    End Property

    Private Property BottomBorder As Integer
        Get
            Return CInt(Me.numBorderBottom.Value)
        End Get
        Set(value As Integer)
            Me.numBorderBottom.Value = value
        End Set
    End Property

    ''' <summary>
    ''' Padding is a structure, so the getter returns a fresh snapshot, and changing its fields
    ''' leaves the controls unchanged until the setter is called.
    ''' </summary>
    Public Property DefinedBorders As Padding
        Get
            Return New Padding(LeftBorder, TopBorder, RightBorder, BottomBorder)
        End Get
        Set(value As Padding)
            ' Edges are copied in Left, Top, Right, Bottom order, the same argument order the
            ' getter passes to the Padding constructor.
            LeftBorder = value.Left
            TopBorder = value.Top
            RightBorder = value.Right
            BottomBorder = value.Bottom
        End Set
    End Property
End Class
End Namespace
