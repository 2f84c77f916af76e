Imports System.Windows.Forms

Namespace GeneralTools.CustomControls
''' <summary>
''' AutoSize stays off so the width is set from outside and only the height follows the text.
''' </summary>
Public Class VerticalGrowLabel : Inherits Label
    Private isResizing As Boolean

    Public Sub New()
        AutoSize = False
    End Sub

    '' <summary>
    ''   Adjusts the height of this label to fit the current text.  This method
    ''   is guarded against re-entrancy, so it may also be called manually.
    '' </summary>
    '' <remarks>
    ''   This control will only grow in the vertical direction.  The text is measured
    ''   with word breaks at the current width, and padding is taken into account.
    '' </remarks>
    Public Sub DoResize()
        If (Me.isResizing) Then
            Return
        End If

        Me.isResizing = True
        Try
            Dim labelText As String = Me.Text
            ' The width is fixed and the height unbounded, so WordBreak wraps at the current
            ' width.
            Dim constSize As Size = New Size(Me.Width, Int32.MaxValue)
            Dim flags As TextFormatFlags = TextFormatFlags.WordBreak
            Dim measuredSize As Size = TextRenderer.MeasureText(labelText, Me.Font, constSize, flags)

            ' Padding.Vertical is Top plus Bottom. For example, 30 px of text with padding 2 and 2
            ' gives 34.
            Me.Height = measuredSize.Height + Me.Padding.Vertical
        Finally
            Me.isResizing = False
        End Try
    End Sub

    Protected Overrides Sub OnTextChanged(e As EventArgs)
        MyBase.OnTextChanged(e)
        Me.DoResize()
    End Sub
    ''' <summary>
    ''' Setting Height raises this again. The isResizing flag in DoResize stops that loop, while
    ''' width changes rewrap the text.
    ''' </summary>
    Protected Overrides Sub OnSizeChanged(e As EventArgs)
        MyBase.OnSizeChanged(e)
        Me.DoResize()
    End Sub
    Protected Overrides Sub OnFontChanged(e As EventArgs)
        MyBase.OnFontChanged(e)
        Me.DoResize()
    End Sub

End Class
End Namespace
