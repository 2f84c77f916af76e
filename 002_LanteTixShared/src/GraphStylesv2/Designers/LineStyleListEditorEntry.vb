' Turns a radio button and a dash-style combo box into one list row with a drawn preview of the
' chosen dash. Radio-button clicks are passed on as CheckedClick. Combo selection changes are
' passed on as SelectedMarkerChanged, and then the preview is redrawn. Each redraw paints the
' legend of a two-pixel line series into a new bitmap the size of the picture box.
Imports prilarix.jwGraph
Imports LanteTix_Shared.GraphStylesv2.Designers
Namespace GraphStylesv2.Designers
Public Class LineStyleListEditorEntry
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        AddHandler RadioButton1.Click, AddressOf RBClick
        AddHandler CbItems.SelectedIndexChanged, AddressOf HandleSelectedItemChanged
        ' Draws a preview at once so the picture box shows the starting style before any selection
        ' is made.
        UpdatePreview()

    End Sub

    Public Event CheckedClick As EventHandler
    Public Event SelectedMarkerChanged As EventHandler

    Public Property SelectedLineStyle As LineDashStyle
        Get
            Return CbItems.Value
        End Get
        Set(value As LineDashStyle)
            CbItems.Value = value
        End Set
    End Property
    Public Property IsChecked As Boolean
        Get
            Return RadioButton1.Checked
        End Get
        Set(value As Boolean)
            ' Setting this in code does not raise CheckedClick, because that event comes only from
            ' the radio button's Click.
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
        UpdatePreview()
    End Sub
    Private Sub RBClick(sender As Object, e As EventArgs)
        OnCheckedClick(EventArgs.Empty)
    End Sub
    Private Sub UpdatePreview()
        Dim s As New Series("Test", jwGraph.Axis.enumAxisLocation.Primary, Series.enumSeriesType.Line)
        s.LineStyle = DesignTools.GetGDIDashStyle(SelectedLineStyle)
        s.LineWidth = 2.0
        Dim bmp = New Bitmap(PbPreview.Width, PbPreview.Height)
        Using g = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
            Dim igraph = New SvgNet.SvgGdi.GdiGraphics(g)
            ' Scales the legend by the bitmap's DPI relative to 96, so 144 DPI gives a factor of
            ' 1.5.
            Dim scale = g.DpiX / 96
            s.PaintLegend(igraph, New RectangleF(0, 0, bmp.Width, bmp.Height), scale)
        End Using
        ' Every call makes a new bitmap, so the old one is disposed here before it is replaced.
        If PbPreview.Image IsNot Nothing Then PbPreview.Image.Dispose()
        PbPreview.Image = bmp
    End Sub
End Class
End Namespace
