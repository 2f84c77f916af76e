' Holds four mutable integer edge widths and converts them to and from the Windows Forms Padding
' structure, field by field, in left, top, right, bottom order.
Namespace GraphStylesv2
    Public Class BorderSize
        ''' <summary>
        ''' The parameterless form gives zero on every edge.
        ''' </summary>
        Public Sub New()
            Me.New(0, 0, 0, 0)
        End Sub

        Public Sub New(ByVal left As Integer, ByVal top As Integer, ByVal right As Integer, ByVal bottom As Integer)
            Me.Left = left
            Me.Top = top
            Me.Right = right
            Me.Bottom = bottom
        End Sub

        Public Shared Function FromPadding(ByVal padding As Windows.Forms.Padding) As BorderSize
            Return New BorderSize(padding.Left, padding.Top, padding.Right, padding.Bottom)
        End Function

        Public Function ToPadding() As Windows.Forms.Padding
            Return New Windows.Forms.Padding(Left, Top, Right, Bottom)
        End Function

        ''' <summary>
        ''' Because the properties are writable, Duplicate returns a separate instance so editing
        ''' the copy leaves this one unchanged.
        ''' </summary>
        Public Function Duplicate() As BorderSize
            Return New BorderSize(Me.Left, Me.Top, Me.Right, Me.Bottom)
        End Function

        Public Property Left As Integer
        Public Property Top As Integer
        Public Property Right As Integer
        Public Property Bottom As Integer
    End Class
End Namespace
