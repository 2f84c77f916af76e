' Edits a LineStyle through a color picker, a width box and a dash-style box, and redraws a square
' preview bitmap after each change event. The style is never stored: GetCurrentStyle rebuilds it
' from the controls on every read, and SetCurrentStyle pushes one into them. SetOverallStyle must
' run before the first preview, because UpdatePreview paints the background from the stored
' GraphAreaStyle.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports prilarix.jwGraph

Namespace GraphStylesv2.Designers
Public Class LineDesigner
    Implements IGraphStyleDesigner

    Private overallStyle As GraphAreaStyle
    Private overallScalingFactor As Single = 1.0


    Public Sub New()
        InitializeComponent()

        ' Subscribes HandleChangeEvent through DesignTools.SetEvents on the panel, so edits in the
        ' controls refresh the preview.
        DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
    End Sub

    Public Property SelectedStyle As LineStyle
        Get
            Return GetCurrentStyle()
        End Get
        Set(value As LineStyle)
            ' Handlers are detached while the three controls are filled, so the preview is drawn
            ' once at the end instead of once per control change.
            DesignTools.SetEvents(TableLayoutPanel1, False, AddressOf HandleChangeEvent)
            SetCurrentStyle(value)
            DesignTools.SetEvents(TableLayoutPanel1, True, AddressOf HandleChangeEvent)
            UpdatePreview()
        End Set
    End Property

    Public Sub SetOverallStyle(ByVal style As GraphAreaStyle, ByVal scalingFactor As Single) Implements IGraphStyleDesigner.SetOverallStyle
        overallStyle = style
        ' Clamps to the range 0.1 to 10; for example, 25 becomes 10 and 0 becomes 0.1.
        overallScalingFactor = Math.Min(Math.Max(scalingFactor, 0.1F), 10.0F)
    End Sub



    Private Sub UpdatePreview()
        Dim curr = GetCurrentStyle()
        Me.PictureBox1.BackColor = overallStyle.GraphInnerBackColor.ToGDI

        ' Widths below 0.1 show only the background color, and the previous bitmap is disposed
        ' before it is dropped.
        If curr.Thickness < 0.1 Then
            PictureBox1.Image?.Dispose()
            PictureBox1.Image = Nothing
            Return
        End If

        'Convert everything into 'graph mu' which will be then rendered with full screen DPI
        Dim dpi As Single = 96F
        Using g = Graphics.FromHwnd(IntPtr.Zero)
            dpi = g.DpiX
        End Using
        ' Worked example: at 144 DPI with a factor of 1, scale is 1.5 and the bitmap is 225 pixels
        ' square; a width of 2 gives t = 3 and a margin m = 6.
        Dim scale As Single = (dpi / 96.0) * overallScalingFactor
        Dim pixels As Integer = CInt(150 * (dpi / 96.0))

        Dim t = scale * curr.Thickness

        Dim b As New Bitmap(pixels, pixels)
        Using g = Graphics.FromImage(b)
            Using sb As New SolidBrush(curr.Color.ToGDI), p As New Pen(sb, t)
                ' A margin of twice the pen width keeps the round caps inside the bitmap.
                Dim m = 2 * t
                p.EndCap = LineCap.Round
                p.StartCap = LineCap.Round
                p.DashStyle = DesignTools.GetGDIDashStyle(curr.DashStyle)
                SetCustomDashStyle(p, p.DashStyle, scale)
                g.SmoothingMode = SmoothingMode.HighSpeed 'Crisper horizontal line
                g.DrawLine(p, m, m, pixels - m, m)
                g.DrawLine(p, m, m, m, pixels - m)
                g.SmoothingMode = SmoothingMode.HighQuality 'Anti-aliased diagonal line
                g.DrawLine(p, m, m, pixels - m, pixels - m)
            End Using
        End Using

        PictureBox1.Image?.Dispose()
        PictureBox1.Image = b
    End Sub

    Private Function GetCurrentStyle() As LineStyle
        ' A new object is built on every call, so changing the returned style does not touch the
        ' controls.
        Return New LineStyle With {
            .Color = RxColor.FromGDI(CeLineColor.SelectedColor),
            .DashStyle = CbLineStyle.Value,
            .Thickness = NumLineWidth.Value
        }
    End Function
    Private Sub SetCurrentStyle(ByVal style As LineStyle)
        Me.CeLineColor.SelectedColor = style.Color.ToGDI
        Me.NumLineWidth.Value = style.Thickness
        Me.CbLineStyle.Value = style.DashStyle
    End Sub

    Private Sub HandleChangeEvent(sender As Object, e As EventArgs)
        UpdatePreview()
    End Sub

    ''' <summary>
    ''' GDI+ dash patterns are measured in pen widths, so dash 3 and dot 1 scale with the line
    ''' thickness; unknown styles fall back to solid.
    ''' </summary>
    Private Sub SetCustomDashStyle(p As Pen, Style As DashStyle, scale As Single)
        If Style = DashStyle.Solid Then
            p.DashStyle = DashStyle.Solid
            Exit Sub
        End If
        Dim unit1 = 3.0F
        Dim unit2 = 1.0F

        p.DashStyle = DashStyle.Custom
        Select Case Style
            Case DashStyle.Dash
                p.DashPattern = {unit1, unit1}
            Case DashStyle.DashDot
                p.DashPattern = {unit1, unit1, unit2, unit2}
            Case DashStyle.DashDotDot
                p.DashPattern = {unit1, unit1, unit2, unit2, unit2, unit2}
            Case DashStyle.Dot
                p.DashPattern = {unit2, unit2}
            Case Else
                p.DashStyle = DashStyle.Solid
        End Select
    End Sub


    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        'Nothing to do here
    End Sub
End Class
End Namespace
