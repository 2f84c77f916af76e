''' <summary>
''' Dialog that edits the text, font, arrow size, arrow line width and colour of an annotation.
''' The caller reads the values back after OK.
''' </summary>
Public Class EditAnnotationText
    Inherits Form

    Private ReadOnly tbText As New TextBox With {.Multiline = True, .Dock = DockStyle.Fill, .ScrollBars = ScrollBars.Vertical}
    Private ReadOnly numArrowSize As New NumericUpDown With {.DecimalPlaces = 1, .Minimum = 0, .Maximum = 100, .Dock = DockStyle.Fill}
    Private ReadOnly numLineWidth As New NumericUpDown With {.DecimalPlaces = 1, .Minimum = 0, .Maximum = 50, .Dock = DockStyle.Fill}
    Private ReadOnly btnFont As New Button With {.Text = "Font...", .Dock = DockStyle.Fill}
    Private ReadOnly btnColor As New Button With {.Text = "Line color...", .Dock = DockStyle.Fill}

    Public Sub New(annotation As GraphObjects.AnnotationObject)
        Text = "Edit annotation"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(360, 260)

        Dim table As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .RowCount = 6}
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Absolute, 120))
        table.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100))
        table.RowStyles.Add(New RowStyle(SizeType.Percent, 100))
        For i = 1 To 5
            table.RowStyles.Add(New RowStyle(SizeType.Absolute, 30))
        Next
        table.Controls.Add(tbText, 0, 0)
        table.SetColumnSpan(tbText, 2)
        table.Controls.Add(New Label With {.Text = "Arrow size", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}, 0, 1)
        table.Controls.Add(numArrowSize, 1, 1)
        table.Controls.Add(New Label With {.Text = "Arrow line width", .Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleLeft}, 0, 2)
        table.Controls.Add(numLineWidth, 1, 2)
        table.Controls.Add(btnFont, 1, 3)
        table.Controls.Add(btnColor, 1, 4)
        Dim btnOK As New Button With {.Text = "OK", .DialogResult = DialogResult.OK, .Dock = DockStyle.Fill}
        Dim btnCancel As New Button With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Dock = DockStyle.Fill}
        table.Controls.Add(btnOK, 0, 5)
        table.Controls.Add(btnCancel, 1, 5)
        Controls.Add(table)
        AcceptButton = btnOK
        CancelButton = btnCancel

        tbText.Text = annotation.Text
        SelectedFont = annotation.Font
        numArrowSize.Value = CDec(Math.Max(0, Math.Min(100, annotation.ArrowSize)))
        numLineWidth.Value = CDec(Math.Max(0, Math.Min(50, annotation.LineWidth)))
        LineColor = annotation.ArrowColor
        btnColor.BackColor = LineColor

        AddHandler btnFont.Click, Sub()
                                      Using dlg As New FontDialog With {.Font = SelectedFont}
                                          If dlg.ShowDialog(Me) = DialogResult.OK Then SelectedFont = dlg.Font
                                      End Using
                                  End Sub
        AddHandler btnColor.Click, Sub()
                                       Using dlg As New ColorDialog With {.Color = LineColor}
                                           If dlg.ShowDialog(Me) = DialogResult.OK Then LineColor = dlg.Color : btnColor.BackColor = LineColor
                                       End Using
                                   End Sub
    End Sub

    Public ReadOnly Property AnnotationText As String
        Get
            Return tbText.Text
        End Get
    End Property

    Public Property SelectedFont As Font

    Public ReadOnly Property ArrowSize As Single
        Get
            Return CSng(numArrowSize.Value)
        End Get
    End Property

    Public ReadOnly Property ArrowLineWidth As Single
        Get
            Return CSng(numLineWidth.Value)
        End Get
    End Property

    Public Property LineColor As Color
End Class

''' <summary>
''' Property grid for a graph object; the objects list their own properties through
''' ICustomTypeDescriptor. Edits repaint the graph at once.
''' </summary>
Public Class GeneralObjectSettings
    Inherits Form

    Private ReadOnly grid As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False}
    Private ReadOnly graph As jwGraphControl

    Public Sub New(graph As jwGraphControl)
        Me.graph = graph
        Text = "Object settings"
        FormBorderStyle = FormBorderStyle.SizableToolWindow
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(320, 400)
        Dim btnClose As New Button With {.Text = "Close", .DialogResult = DialogResult.OK, .Dock = DockStyle.Bottom}
        Controls.Add(grid)
        Controls.Add(btnClose)
        AcceptButton = btnClose
        AddHandler grid.PropertyValueChanged, Sub() graph?.Invalidate()
    End Sub

    Public Property SelectedObject As Object
        Get
            Return grid.SelectedObject
        End Get
        Set(value As Object)
            grid.SelectedObject = value
        End Set
    End Property
End Class
