Imports System.Reflection
Imports WeifenLuo.WinFormsUI.Docking

''' <summary>
''' The docking theme of the LanteTix programs: the library's built-in default theme (internal in
''' DockPanelSuite 3.x, so it is created by reflection and copied) with the LanteTix pane caption
''' and float window factories. Assign it to DockPanel.Theme before any content is shown.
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
    End Sub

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
