' Draws controls and a help button for the user interface. BetterLabelWithImage paints an extra
' bitmap on top of the normal label. It places the bitmap according to ImageAlign and
' LabelImagePadding. ForeColorGroupbox draws its frame and caption in the control's ForeColor when
' visual styles are on. HelpToolstripButton ties its enabled state to whether HelpText is
' non-empty. When clicked, it shows that text in a message box.
Imports System.ComponentModel
Imports System.Drawing
Imports System.Windows.Forms.VisualStyles
Imports quasaNia.Extensions.ColorExtensions
Imports quasaNia.GeneralTools.CustomControls
Imports quasaNia.UserInterface

Namespace UserInterface
Public Class BetterLabelWithImage
    Inherits Label

#Region "Fields"

    ''' <summary>
    ''' Drawn by OnPaint after the base label painting; Nothing means only the standard label is
    ''' drawn.
    ''' </summary>
    Private _LabelImage As Bitmap
    ''' <summary>
    ''' Used only for edge-aligned positions; the centred axes ignore it.
    ''' </summary>
    Private _LabelImagePadding As Padding = New Padding(0)

#End Region

#Region "Constructors"

    Public Sub New()
    End Sub

#End Region

#Region "Properties"

    Public Property LabelImage As Bitmap
        Get
            Return Me._LabelImage
        End Get
        Set(ByVal value As Bitmap)
            Me._LabelImage = value
        End Set
    End Property

    Public Property LabelImagePadding As Padding
        Get
            Return Me._LabelImagePadding
        End Get
        Set(value As Padding)
            Me._LabelImagePadding = value
        End Set
    End Property

#End Region

#Region "Methods"
    ''' <summary>
    ''' Works out a top-left point for the bitmap from ImageAlign, then draws it at its own pixel
    ''' size. For example, a 100x40 client area with a 16x16 image and MiddleCenter gives x = 50 - 8
    ''' = 42 and y = 20 - 8 = 12. An alignment value outside the nine listed cases draws nothing
    ''' extra.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
        MyBase.OnPaint(e)

        Dim bmp = Me.LabelImage
        If bmp Is Nothing Then Exit Sub

        Dim imgAlign = Me.ImageAlign
        Dim imageSize = bmp.Size

        Dim outerLeft = CInt(Me.ClientRectangle.Left + ClientRectangle.Width / 2 - imageSize.Width / 2)
        Dim outertTop As Integer = CInt(Me.ClientRectangle.Top + ClientRectangle.Height / 2 - imageSize.Height / 2)
        ' Left-aligned x is offset by the left padding; right-aligned x subtracts the image width
        ' and the right padding from the right edge.
        Dim outerRight = Me.ClientRectangle.Left + LabelImagePadding.Left
        Dim outerLeftFixed = Me.ClientRectangle.Right - imageSize.Width - LabelImagePadding.Right
        Dim outertTopFixed As Integer = Me.ClientRectangle.Top + LabelImagePadding.Top
        Dim outertBottomFixed As Integer = Me.ClientRectangle.Height - imageSize.Height - LabelImagePadding.Bottom


        Dim pnt As Point
        Select Case imgAlign
            Case Drawing.ContentAlignment.BottomCenter
                pnt = New Point(outerLeft, outertBottomFixed)
            Case Drawing.ContentAlignment.BottomLeft
                pnt = New Point(outerRight, outertBottomFixed)
            Case Drawing.ContentAlignment.BottomRight
                pnt = New Point(outerLeftFixed, outertBottomFixed)
            Case Drawing.ContentAlignment.MiddleCenter
                pnt = New Point(outerLeft, outertTop)
            Case Drawing.ContentAlignment.MiddleLeft
                pnt = New Point(outerRight, outertTop)
            Case Drawing.ContentAlignment.MiddleRight
                pnt = New Point(outerLeftFixed, outertTop)
            Case Drawing.ContentAlignment.TopCenter
                pnt = New Point(outerLeft, outertTopFixed)
            Case Drawing.ContentAlignment.TopLeft
                pnt = New Point(outerRight, outertTopFixed)
            Case Drawing.ContentAlignment.TopRight
                pnt = New Point(outerLeftFixed, outertTopFixed)
            Case Else
                Exit Sub
        End Select

        ' Fixing the bitmap's resolution to 96 DPI keeps the unscaled draw from resizing it by the
        ' image's stored DPI; this changes the shared bitmap object itself.
        bmp.SetResolution(96, 96)
        Dim r As Rectangle = New Rectangle(pnt, imageSize)
        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.DrawImageUnscaled(bmp, r)
    End Sub
#End Region

End Class

Public Class ForeColorGroupbox
    Inherits GroupBox

    Public Sub New()
        MyBase.New
    End Sub

    ''' <summary>
    ''' Uses the themed renderer only when visual styles are active, the box is at least 10x10 and
    ''' it is enabled; otherwise it falls back to the default GroupBox painting.
    ''' </summary>
    Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
#Disable Warning CA1502
        If (Application.RenderWithVisualStyles AndAlso Width >= 10 AndAlso Height >= 10 AndAlso Enabled) Then
            Dim state = GroupBoxState.Normal
            ' Caption wraps words, hides mnemonic underlines unless keyboard cues are shown, and
            ' is right-aligned for right-to-left layouts.
            Dim f = TextFormatFlags.PreserveGraphicsClipping Or TextFormatFlags.PreserveGraphicsTranslateTransform Or TextFormatFlags.TextBoxControl Or TextFormatFlags.WordBreak
            If Not (ShowKeyboardCues) Then f = f Or TextFormatFlags.HidePrefix
            If RightToLeft = Windows.Forms.RightToLeft.Yes Then f = f Or TextFormatFlags.Right Or TextFormatFlags.RightToLeft
            Dim c = ForeColor
            GroupBoxRenderer.DrawGroupBox(e.Graphics, New Rectangle(0, 0, Width, Height), Text, Font, c, f, state)
            ' The base OnPaint is skipped in this branch, so the Paint event is raised here to
            ' keep user Paint handlers running.
            Me.RaisePaintEvent(Me, e)
        Else
            MyBase.OnPaint(e)
        End If
#Enable Warning CA1502
    End Sub
End Class


Public Class HelpToolstripButton
    Inherits HQToolStripButton

#Region "Constructor"
    Public Sub New()
        Me.Text = String.Empty
    End Sub
#End Region

#Region "Properties"
    ''' <summary>
    ''' The getter reports whether help text exists, and assignments are ignored, so callers cannot
    ''' enable the button without text.
    ''' </summary>
    Public Shadows Property Enabled As Boolean
        Get
            Return Not String.IsNullOrEmpty(htext)
        End Get
        Set
        End Set
    End Property

    <Editor(GetType(System.ComponentModel.Design.MultilineStringEditor), GetType(System.Drawing.Design.UITypeEditor))>
    Public Property HelpText As String
        Get
            Return htext
        End Get
        Set(value As String)
            ' Assigning Nothing while the text is empty is not a change, because VB string
            ' comparison treats Nothing as equal to an empty string.
            If value <> htext Then
                htext = value
                MyBase.Enabled = Not String.IsNullOrEmpty(value)
            End If
        End Set
    End Property
#End Region

#Region "Fields"
    Private htext As String = String.Empty

#End Region

#Region "Methods"
    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        If Not String.IsNullOrEmpty(Me.HelpText) Then
            ShowHelp(Me.HelpText)
        End If
    End Sub

    ''' <summary>
    ''' Overridable so subclasses can present help differently; the dialog is owned by the button's
    ''' parent strip.
    ''' </summary>
    Protected Overridable Sub ShowHelp(text As String)
        MessageBox.Show(MyBase.Parent, text, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

#End Region


End Class
End Namespace
