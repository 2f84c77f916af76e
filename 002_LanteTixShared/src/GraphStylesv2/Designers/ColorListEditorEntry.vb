' Pairs a radio button with a color editor as one list entry. The color and checked state pass
' straight through to the child controls, and their click and color-change events are re-raised as
' this entry's own events, with the entry as sender.
Namespace GraphStylesv2.Designers
Public Class ColorListEditorEntry
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Handlers attach after InitializeComponent, once the children exist. Click is used, so
        ' setting IsChecked from code raises no CheckedClick.
        AddHandler RadioButton1.Click,
            AddressOf RBClick
        AddHandler ColorEditor1.SelectedColorChanged,
            AddressOf HandleSelectedColorChanged

        ' Add any initialization after the InitializeComponent() call.
    End Sub
    Public Event CheckedClick As EventHandler
    Public Event SelectedColorChanged As EventHandler

    Public Property SelectedColor As Color
        Get
            Return ColorEditor1.SelectedColor
        End Get
        Set(value As Color)
            ColorEditor1.SelectedColor = value
        End Set
    End Property
    Public Property IsChecked As Boolean
        Get
            Return RadioButton1.Checked
        End Get
        Set(value As Boolean)
            RadioButton1.Checked = value
        End Set
    End Property
    Protected Overridable Sub OnCheckedClick(e As EventArgs)
        RaiseEvent CheckedClick(Me, e)
    End Sub
    Protected Overridable Sub OnSelectedColorChanged(e As EventArgs)
        RaiseEvent SelectedColorChanged(Me, e)
    End Sub

    Private Sub HandleSelectedColorChanged(sender As Object, e As EventArgs)
        OnSelectedColorChanged(EventArgs.Empty)
    End Sub
    Private Sub RBClick(sender As Object, e As EventArgs)
        OnCheckedClick(EventArgs.Empty)
    End Sub

End Class
End Namespace
