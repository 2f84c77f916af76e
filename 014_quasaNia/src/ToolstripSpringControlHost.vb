''' <summary>
''' A tool strip host that widens its control to fill the strip's unused horizontal space. That
''' space is shared equally among all hosts of this type. In overflow or on a vertical strip it
''' falls back to the default size.
''' </summary>
Public Class ToolstripSpringControlHost
    Inherits ToolStripControlHost

    Public Sub New(ByVal C As Control)
        MyBase.New(C)
    End Sub

    Public Sub New(ByVal C As Control, ByVal Name As String)
        MyBase.New(C, Name)
    End Sub


    Public Overrides Function GetPreferredSize(constrainingSize As Size) As Size


        If Me.IsOnOverflow Or Me.Owner.Orientation = Orientation.Vertical Then
            Return Me.DefaultSize
        End If
        ' The width starts as the display area. The overflow button is subtracted, then the width
        ' and margin of each non-spring item, and only the margin of each spring.
        Dim rect As Rectangle = Me.Owner.DisplayRectangle
        Dim width As Integer = rect.Width

        If Me.Owner.OverflowButton.Visible Then
            width -= (Me.Owner.OverflowButton.Width + Me.Owner.OverflowButton.Margin.Horizontal)
        End If

        Dim springs As Integer = 0

        For Each item As ToolStripItem In Me.Owner.Items
            If Not item.IsOnOverflow Then
                If TypeOf item Is ToolstripSpringControlHost Then
                    springs += 1
                    width -= (item.Margin.Horizontal)
                Else
                    width -= (item.Width + item.Margin.Horizontal)

                End If
            End If
        Next

        ' For example, 500 pixels minus 150 of other items and two springs with 6 pixels of margin
        ' each gives 338, which becomes 169 per spring.
        If springs > 1 Then
            width = CInt(width / springs)
        End If

        ' The result is clamped so a crowded strip never shrinks the control below its default
        ' width.
        If width < Me.DefaultSize.Width Then
            width = Me.DefaultSize.Width
        End If

        ' The height still comes from the base calculation; only the width is replaced.
        Dim size As Size = MyBase.GetPreferredSize(constrainingSize)
        size.Width = width
        Return size
    End Function

End Class
