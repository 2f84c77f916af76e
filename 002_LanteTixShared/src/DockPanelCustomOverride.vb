' Customizes the DockPanel Suite window chrome. MyDockPaneCaption replaces a pane's caption bar
' with a blue gradient strip that shows the pane's caption text and has two DPI-scaled toggle
' buttons: one switches the pane between docked and auto-hide, the other closes its active
' content. MyFloatWindow makes floating windows resizable and picks their icon from the entry
' assembly's name. The two factory classes implement the extender's factory interfaces and
' construct these classes whenever the extender asks for a caption or a floating window.
Imports System.Drawing.Drawing2D
Imports System.Reflection
Imports System.Windows.Forms
Imports quasaNia.GeneralTools
Imports WeifenLuo.WinFormsUI.Docking

Public Class MyDockPaneCaption
    Inherits DockPaneCaptionBase

    Private WithEvents AutoHideButton As ToggleButton
    Private WithEvents CloseButton As ToggleButton
    Private DPI As Single
    Private DPIScaling As Single

    Sub New(pane As DockPane)
        MyBase.New(pane)

        ' The horizontal DPI is read once, here and before SetButtons, because button sizes,
        ' caption height and font size all derive from it. At 144 DPI, DPIScaling is 1.5, so a
        ' 15x14 button becomes 22x21 because CInt rounds 22.5 to the even 22.
        Using graph As Graphics = MyBase.CreateGraphics
            DPI = graph.DpiX
            DPIScaling = DPI / 96
        End Using

        SetButtons()
    End Sub

    ''' <summary>
    ''' Draws the whole source into a new bitmap of exactly the requested size using bicubic
    ''' interpolation, so the icons stay smooth at any scaling. The caller owns the returned bitmap.
    ''' </summary>
    Private Function RescaleImage(source As Bitmap, Width As Integer, Height As Integer) As Bitmap
        Dim ret As New Bitmap(Width, Height)

        Using Graphics As Graphics = Graphics.FromImage(ret)
            Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
            Graphics.CompositingQuality = CompositingQuality.HighQuality
            Graphics.DrawImage(source, 0, 0, Width, Height)
        End Using

        Return ret
    End Function

    Private Sub SetButtons()
        ' Each button is created and added to the caption's controls only when it is still
        ' missing.
        If AutoHideButton Is Nothing Then
            AutoHideButton = New ToggleButton
            MyBase.Controls.Add(AutoHideButton)
        End If

        With AutoHideButton
            .Size = New Size(CInt(15 * DPIScaling), CInt(14 * DPIScaling))
            ' Places the auto-hide button to the left of the close button, and the right anchor
            ' keeps both tracking the right edge on resize. At scaling 1 the auto-hide button
            ' spans Right-40 to Right-25 and the close button spans Right-20 to Right-5.
            .Location = New Point(Me.ClientRectangle.Right - .Width * 2 - 10, 5)
            .Anchor = AnchorStyles.Right Or AnchorStyles.Top
            .BackColor = Color.MediumBlue
            .ForeColor = Color.White
            .DrawColormapped = False

            .Image2 = RescaleImage(My.Resources.Autohide_Left, .Width, .Height)
            .Image1 = RescaleImage(My.Resources.AutoHide_Down, .Width, .Height)

            AddHandler .Click, AddressOf AutoHideButton_Click
        End With

        If CloseButton Is Nothing Then
            CloseButton = New ToggleButton
            MyBase.Controls.Add(CloseButton)
        End If

        With CloseButton
            .Size = New Size(CInt(15 * DPIScaling), CInt(14 * DPIScaling))
            .Location = New Point(Me.ClientRectangle.Right - .Width - 5, 5)
            .Anchor = AnchorStyles.Right Or AnchorStyles.Top
            .BackColor = Color.MediumBlue
            .ForeColor = Color.White
            .DrawColormapped = False
            ' Both images share one bitmap, so the close button looks the same in either toggle
            ' state.
            Dim RescaledImage As Bitmap = RescaleImage(My.Resources.WhiteCross, .Width, .Height)
            .Image2 = RescaledImage
            .Image1 = RescaledImage

            AddHandler .Click, AddressOf CloseButton_Click
        End With
    End Sub

    ''' <summary>
    ''' The caption is a quarter inch tall: 24 px at 96 DPI, 36 px at 144 DPI.
    ''' </summary>
    Protected Overrides Function MeasureHeight() As Integer
        Return CInt(0.25 * DPI)
    End Function

    Protected Overrides Sub OnRefreshChanges()
        MyBase.OnRefreshChanges()
        ' Forces a repaint so that changed caption text or state is drawn by OnPaint.
        MyBase.Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        MyBase.OnPaint(e)

        Using brush As LinearGradientBrush = New LinearGradientBrush(MyBase.ClientRectangle, Color.FromArgb(59, 128, 237), Color.FromArgb(49, 106, 197), LinearGradientMode.Vertical)
            e.Graphics.FillRectangle(brush, MyBase.ClientRectangle)
        End Using

        ' The factor equals 17/96, which gives a 17 px font at 96 DPI and keeps the text in
        ' proportion to MeasureHeight.
        Dim FontSize As Single = CSng(0.17708333333333334 * DPI)

        Using CaptionFont As New Font("Arial", FontSize, GraphicsUnit.Pixel)
            e.Graphics.DrawString(MyBase.DockPane.CaptionText, CaptionFont, Brushes.White, 3, 3)
        End Using
    End Sub

    ''' <summary>
    ''' Swaps each of the four docked sides with its auto-hide counterpart in both directions. Any
    ''' other state is returned unchanged, so the button has no effect on a pane in that state.
    ''' </summary>
    Shared Function ToggleAutoHideState(state As DockState) As DockState
        If state = DockState.DockBottomAutoHide Then
            Return DockState.DockBottom
        End If
        If state = DockState.DockLeftAutoHide Then
            Return DockState.DockLeft
        End If
        If state = DockState.DockRightAutoHide Then
            Return DockState.DockRight
        End If
        If state = DockState.DockTopAutoHide Then
            Return DockState.DockTop
        End If
        If state = DockState.DockBottom Then
            Return DockState.DockBottomAutoHide
        End If
        If state = DockState.DockLeft Then
            Return DockState.DockLeftAutoHide
        End If
        If state = DockState.DockRight Then
            Return DockState.DockRightAutoHide
        End If
        If state = DockState.DockTop Then
            Return DockState.DockTopAutoHide
        End If
        Return state
    End Function

    Private Sub AutoHideButton_Click(sender As Object, e As EventArgs)
        DockPane.DockState = ToggleAutoHideState(DockPane.DockState)
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs)
        ' Only the pane's active content is closed, not every content in the pane.
        DockPane.CloseActiveContent()
    End Sub
End Class

Public Class MyFloatWindow
    Inherits FloatWindow

    Public Sub New(dockpanel As DockPanel, pane As DockPane)
        MyBase.New(dockpanel, pane)
        MyBase.FormBorderStyle = FormBorderStyle.Sizable

        ' GetEntryAssembly returns Nothing when there is no managed entry point. The resulting
        ' exception, or any other failure, falls back to the default icon.
        Try
            Dim Name As AssemblyName = System.Reflection.Assembly.GetEntryAssembly.GetName

            ' The SDK check runs first, so a name containing both substrings gets the SDK icon.
            If Name.Name.Contains("SDK Code Editor") Then
                MyBase.Icon = My.Resources.LanteTix3_SDK_Icon_256_v4
            ElseIf Name.Name.Contains("Circuit Simulator") Then

                MyBase.Icon = My.Resources.LanteTix3_CS_Icon_256_v4
            Else
                MyBase.Icon = My.Resources.LanteTix3_Icon_256_v4
            End If
        Catch
            MyBase.Icon = My.Resources.LanteTix3_Icon_256_v4
        End Try
    End Sub

    ''' <summary>
    ''' Identical to the other constructor, except that the window starts with the given bounds.
    ''' </summary>
    Public Sub New(dockpanel As DockPanel, pane As DockPane, bounds As Rectangle)
        MyBase.New(dockpanel, pane, bounds)
        MyBase.FormBorderStyle = FormBorderStyle.Sizable

        Try
            Dim Name As AssemblyName = System.Reflection.Assembly.GetEntryAssembly.GetName

            If Name.Name.Contains("SDK Code Editor") Then
                MyBase.Icon = My.Resources.LanteTix3_SDK_Icon_256_v4
            ElseIf Name.Name.Contains("Circuit Simulator") Then

                MyBase.Icon = My.Resources.LanteTix3_CS_Icon_256_v4
            Else
                MyBase.Icon = My.Resources.LanteTix3_Icon_256_v4
            End If
        Catch
            MyBase.Icon = My.Resources.LanteTix3_Icon_256_v4
        End Try
    End Sub
End Class

Public Class MyDockpaneCaptionFactory
    Implements DockPanelExtender.IDockPaneCaptionFactory

    Public Function CreateDockPaneCaption(pane As DockPane) As DockPaneCaptionBase Implements DockPanelExtender.IDockPaneCaptionFactory.CreateDockPaneCaption
        Return New MyDockPaneCaption(pane)
    End Function
End Class

Public Class MyFloatWindowFactory
    Implements DockPanelExtender.IFloatWindowFactory

    Public Function CreateFloatWindow(dockPanel As DockPanel, pane As DockPane) As FloatWindow Implements DockPanelExtender.IFloatWindowFactory.CreateFloatWindow
        Return New MyFloatWindow(dockPanel, pane)
    End Function

    Public Function CreateFloatWindow(dockPanel As DockPanel, pane As DockPane, bounds As Rectangle) As FloatWindow Implements DockPanelExtender.IFloatWindowFactory.CreateFloatWindow
        Return New MyFloatWindow(dockPanel, pane, bounds)
    End Function
End Class
