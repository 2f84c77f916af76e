' Provides one row of a marker list editor: a radio button for selection and a drop-down of marker
' styles with a bitmap preview. Radio clicks and selection changes are re-raised as CheckedClick
' and SelectedMarkerChanged for a parent list, and each selection change also redraws the preview.
Imports prilarix.jwGraph.Series
Imports SvgNet.SvgGdi

Namespace GraphStylesv2.Designers
Public Class MarkerListEditorEntry

    Public Event CheckedClick As EventHandler
    Public Event SelectedMarkerChanged As EventHandler


    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CbItems.Items.Remove(enumMarkerStyle.None)

        AddHandler Me.RadioButton1.Click, AddressOf RBClick
        AddHandler Me.CbItems.SelectedIndexChanged, AddressOf HandleSelectedMarkerChanged
        ' Runs after the handlers are attached so the preview shows the initial selection.
        UpdatePreview()
    End Sub

    Public Property SelectedMarker As enumMarkerStyle
        Get
            Return Me.CbItems.Value
        End Get
        Set(value As enumMarkerStyle)
            If value = enumMarkerStyle.None Then
                Me.CbItems.Value = enumMarkerStyle.Circle
            Else
                Me.CbItems.Value = value
            End If
        End Set
    End Property

    Public Property IsChecked As Boolean
        Get
            Return Me.RadioButton1.Checked
        End Get
        Set(value As Boolean)
            Me.RadioButton1.Checked = value
        End Set
    End Property

    Protected Overridable Sub OnCheckedClick(ByVal e As EventArgs)
        RaiseEvent CheckedClick(Me, e)
    End Sub

    Protected Overridable Sub OnSelectedMarkerChanged(ByVal e As EventArgs)
        RaiseEvent SelectedMarkerChanged(Me, e)
    End Sub

    Private Sub HandleSelectedMarkerChanged(sender As Object, e As EventArgs)
        OnSelectedMarkerChanged(EventArgs.Empty)
        UpdatePreview()
    End Sub

    Private Sub RBClick(sender As Object, e As EventArgs)
        OnCheckedClick(EventArgs.Empty)
    End Sub

    Private Sub UpdatePreview()
        ' A throwaway series carries only marker settings, so painting its legend draws a sample
        ' marker.
        Dim s As prilarix.jwGraph.Series = New prilarix.jwGraph.Series("Test", 0, 0)
        s.MarkerStyle = Me.SelectedMarker
        s.MarkerBorderColor = Color.Black
        s.MarkerFillColor = Color.Red
        s.MarkerSize = 11

        Dim bm As Bitmap = New Bitmap(Me.PbPreview.Width, Me.PbPreview.Height)
        Using g As Graphics = Graphics.FromImage(bm)
            g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

            Dim sg As IGraphics = New GdiGraphics(g)

            ' Scales the legend to the drawing resolution, e.g. 144 DPI gives 1.5.
            Dim scaleFac As Single = g.DpiX / 96.0F

            s.PaintLegend(sg, New RectangleF(0, 0, bm.Width, bm.Height), scaleFac)
        End Using

        ' The previous preview bitmap is disposed before being replaced, so redraws do not
        ' accumulate images.
        Me.PbPreview.Image?.Dispose()
        Me.PbPreview.Image = bm
    End Sub
End Class
End Namespace
