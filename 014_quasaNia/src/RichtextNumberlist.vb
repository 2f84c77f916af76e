' Colors each line of the box's text green when TryGetNumericValue accepts it and red otherwise,
' redoing this on every text change between BeginControlUpdate and EndControlUpdate. UpdateColor
' moves the selection to color each line, so it saves the user's selection first and restores it
' at the end. GetValues returns the numbers of the accepted lines in order and skips the others.
Imports System.Drawing
Imports quasaNia.GeneralTools

Public Class RichtextNumberlist
    Inherits RichTextBox
    Public Sub New()

    End Sub

    Private Sub UpdateColor(tbValues As RichTextBox)
        Dim col As Integer = tbValues.SelectionStart
        Dim SL As Integer = tbValues.SelectionLength

        Dim currentIndex As Integer = 0
        For i As Integer = 0 To tbValues.Lines.Count - 1
            tbValues.SelectionStart = currentIndex
            tbValues.SelectionLength = tbValues.Lines(i).Length

            Dim s As String = tbValues.Lines(i)
            Dim val As Double = 0
            If TryGetNumericValue(s, val) Then
                tbValues.SelectionColor = Color.ForestGreen

            Else
                tbValues.SelectionColor = Color.Red
            End If

            ' Lines omits the line breaks, so the next line starts one character past this one's
            ' end; e.g. for lines "12" and "x", "x" starts at index 3.
            currentIndex += tbValues.Lines(i).Length + 1
        Next

        ' Puts the caret and selection back so typing continues where it was.
        tbValues.SelectionStart = col
        tbValues.SelectionLength = SL
    End Sub
    Public Function GetValues() As List(Of Double)
        Return GetValues(Me)

    End Function
    Private Function GetValues(tbValues As RichTextBox) As List(Of Double)
        Dim values As List(Of Double)
        values = New List(Of Double)
        For i As Integer = 0 To tbValues.Lines.Count - 1

            Dim d As Double
            If TryGetNumericValue(tbValues.Lines(i), d) Then
                values.Add(d)
            End If
        Next

        Return values

    End Function

    Private Sub tbValues_TextChanged(sender As Object, e As EventArgs) Handles Me.TextChanged
        BeginControlUpdate(Me)
        UpdateColor(Me)
        EndControlUpdate(Me)
    End Sub
End Class
