Imports System.Reflection
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The docking theme of the LanteTix programs: the library's built-in default theme (internal in
''' DockPanelSuite 3.x, so it is created by reflection and copied) with the LanteTix pane caption
''' and float window factories and a tab strip. Assign it to DockPanel.Theme before any content is
''' shown.
''' </summary>
Public Class MyDockPanelTheme
    Inherits ThemeBase

    Public Sub New()
        Dim defaultTheme = Activator.CreateInstance(GetType(ThemeBase).Assembly.GetType("WeifenLuo.WinFormsUI.Docking.DefaultTheme"), True)
        For Each f In GetType(ThemeBase).GetFields(BindingFlags.Instance Or BindingFlags.NonPublic Or BindingFlags.Public)
            f.SetValue(Me, f.GetValue(defaultTheme))
        Next
        Extender.FloatWindowFactory = New MyFloatWindowFactory
        Extender.DockPaneCaptionFactory = New MyDockpaneCaptionFactory
        Extender.AutoHideStripFactory = New BackAutoHideStripFactory(Extender.AutoHideStripFactory)
        Extender.DockPaneStripFactory = New TabStripFactory
    End Sub

    ''' <summary>
    ''' The default theme's tab strip measures 0 high and draws nothing, so the documents of a pane
    ''' could not be switched; this one draws a plain tab for each content, and a click activates it.
    ''' </summary>
    Private Class TabStripFactory
        Implements DockPanelExtender.IDockPaneStripFactory

        Public Function CreateDockPaneStrip(pane As DockPane) As DockPaneStripBase Implements DockPanelExtender.IDockPaneStripFactory.CreateDockPaneStrip
            Return New TabStrip(pane)
        End Function
    End Class

    Private Class TabStrip
        Inherits DockPaneStripBase

        Public Sub New(pane As DockPane)
            MyBase.New(pane)
        End Sub

        Protected Overrides Function MeasureHeight() As Integer
            Return Font.Height + 8
        End Function

        Protected Overrides Function GetTabBounds(tab As Tab) As Rectangle
            Dim x = 0
            For Each t In Tabs
                Dim w = TextRenderer.MeasureText(t.Content.DockHandler.TabText, Font).Width + 16
                If t Is tab Then Return New Rectangle(x, 0, w, Height)
                x += w
            Next
            Return Rectangle.Empty
        End Function

        Protected Overrides Function HitTest(point As Point) As Integer
            For i = 0 To Tabs.Count - 1
                If GetTabBounds(Tabs(i)).Contains(point) Then Return i
            Next
            Return -1
        End Function

        Protected Overrides Sub EnsureTabVisible(content As IDockContent)
        End Sub

        Public Overrides Function GetOutline(index As Integer) As Drawing2D.GraphicsPath
            Dim path As New Drawing2D.GraphicsPath
            path.AddRectangle(RectangleToScreen(GetTabBounds(Tabs(index))))
            Return path
        End Function

        ''' <summary>Mono has no focus hook: the panel's active document follows the click when focus tracking resumes.</summary>
        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            DockPane.DockPanel.SuspendLayout(True)
            MyBase.OnMouseDown(e)
            DockPane.DockPanel.ResumeLayout(True, True)
        End Sub

        Protected Overrides Sub OnRefreshChanges()
            Invalidate()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            For Each t In Tabs
                Dim r = GetTabBounds(t)
                e.Graphics.FillRectangle(If(t.Content Is DockPane.ActiveContent, SystemBrushes.Window, SystemBrushes.Control), r)
                e.Graphics.DrawRectangle(SystemPens.ControlDark, r.X, r.Y, r.Width - 1, r.Height - 1)
                TextRenderer.DrawText(e.Graphics, t.Content.DockHandler.TabText, Font, r, SystemColors.ControlText)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The auto-hide strip spans the whole panel and relies on its Region to let the panes show
    ''' through, which Mono's Windows Forms does not honour; kept behind the dock windows, it only
    ''' shows at the free edges.
    ''' </summary>
    Private Class BackAutoHideStripFactory
        Implements DockPanelExtender.IAutoHideStripFactory

        Private ReadOnly inner As DockPanelExtender.IAutoHideStripFactory

        Public Sub New(inner As DockPanelExtender.IAutoHideStripFactory)
            Me.inner = inner
        End Sub

        Public Function CreateAutoHideStrip(panel As DockPanel) As AutoHideStripBase Implements DockPanelExtender.IAutoHideStripFactory.CreateAutoHideStrip
            Dim strip = inner.CreateAutoHideStrip(panel)
            AddHandler strip.ParentChanged, Sub(sender, e) strip.SendToBack()
            AddHandler strip.Layout, Sub(sender, e) strip.SendToBack()
            Return strip
        End Function
    End Class
End Class
