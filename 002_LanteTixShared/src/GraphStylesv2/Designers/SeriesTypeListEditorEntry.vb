' Forms one row of the series type list editor, made of a radio button and a series type combo
' box. Radio-button clicks are raised again as CheckedClick, so the owning list can choose which
' row is checked. Combo selection changes are raised again as SelectedMarkerChanged. No preview is
' drawn.
Imports prilarix.jwGraph
Namespace GraphStylesv2.Designers
Public Class SeriesTypeListEditorEntry
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        AddHandler RadioButton1.Click, AddressOf RBClick
        AddHandler CbItems.SelectedIndexChanged, AddressOf HandleSelectedItemChanged

    End Sub

    Public Event CheckedClick As EventHandler
    Public Event SelectedMarkerChanged As EventHandler

    Public Property SelectedStyle As Series.enumSeriesType
        Get
            Return CbItems.Value
        End Get
        Set(value As Series.enumSeriesType)
            CbItems.Value = value
        End Set
    End Property
    Public Property IsChecked As Boolean
        Get
            Return RadioButton1.Checked
        End Get
        Set(value As Boolean)
            ' Setting this does not raise CheckedClick, because that event fires only on a click
            ' of the radio button.
            RadioButton1.Checked = value
        End Set
    End Property

    Protected Overridable Sub OnCheckedClick(e As EventArgs)
        RaiseEvent CheckedClick(Me, e)
    End Sub

    Protected Overridable Sub OnSelectedMarkerChanged(e As EventArgs)
        RaiseEvent SelectedMarkerChanged(Me, e)
    End Sub
    Private Sub HandleSelectedItemChanged(sender As Object, e As EventArgs)
        OnSelectedMarkerChanged(EventArgs.Empty)
    End Sub
    Private Sub RBClick(sender As Object, e As EventArgs)
        OnCheckedClick(EventArgs.Empty)
    End Sub
End Class
End Namespace
