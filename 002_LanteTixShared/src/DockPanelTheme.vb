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
    End Sub
End Class
