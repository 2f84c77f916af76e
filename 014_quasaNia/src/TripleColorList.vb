''' <summary>
''' Paints the Colors list as equal-width vertical stripes from left to right across PictureBox1 on
''' a white background, leaving it all white when the list is missing or empty. Stripe width is
''' rounded down from (width - 1) / count, so a 101-pixel box with three colors gets three 33-pixel
''' stripes. The edit button is kept square when the control is built and on every resize.
''' </summary>
Public Class TripleColorList
    Private _Colors As List(Of Color)
    Public Property Colors As List(Of Color)
        Get
            Return _Colors
        End Get
        Set(value As List(Of Color))
            _Colors = value
        End Set
    End Property
    Private AdjustBtnWidth As Boolean = True
    Private Sub btnEdit_Resize(sender As Object, e As EventArgs) Handles btnEdit.Resize
        btnEdit.Width = btnEdit.Height
    End Sub
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        btnEdit.Width = btnEdit.Height

    End Sub

    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint

        e.Graphics.Clear(Color.White)

        If Colors Is Nothing OrElse Colors.Count = 0 Then
            Return
        End If

        Dim width As Single = Int((PictureBox1.Width - 1) / Colors.Count)
        Dim x As Single = 0
        For i As Integer = 0 To Colors.Count - 1
            Using brush As SolidBrush = New SolidBrush(Colors(i))
                e.Graphics.FillRectangle(brush, x, 0, width, PictureBox1.Height)
            End Using
            x += width

        Next
    End Sub
End Class
