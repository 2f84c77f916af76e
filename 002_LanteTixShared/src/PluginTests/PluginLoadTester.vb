' Loads plugins of one tool kind from an assembly, optionally runs each through the plugin tester,
' and registers only those that pass with the tool provider. Each plugin gets its source path and
' user data directory before the caller's pre-initialization hook runs, and the discard check
' comes after that hook.
Imports System.Reflection
Imports System.Text
Imports quasaNia.GeneralTools.DebugLogV2
Imports LanteTix_SDK.Interfaces
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.Tools

Namespace PluginTests
Public Class PluginLoadTester(Of T As {LanteTixPlugin, IOrdered, ITool})
    Public Function PerformLoad(SourceFile As String, a As Assembly, userDirectory As String,
                                ByRef SuccessCount As Integer, Prov As ToolProvider(Of T), Log As DebugLogV2, DoPluginTest As Boolean, PreInitialize As Action(Of LanteTixPlugin)) As Boolean
        Dim toAdd = Prov.LoadFromAssembly(a)
        Dim PluginTest As New PluginTester
        Dim toReallyAdd As New List(Of T)
        Dim AllSuccess = True

        For Each added In toAdd
            added.PluginSourcePath = SourceFile
            added.UserDataDirectory = userDirectory

            PreInitialize(added)

            ' Discarded plugins are skipped quietly: they are not counted as failures and never
            ' reach the provider.
            If added.ShouldDiscardPlugin() Then Continue For

            Dim Errors = New StringBuilder
            Dim Success As Boolean
            If DoPluginTest = False Then
                Success = True
            Else
                Success = PluginTest.TestPlugin(added, Errors)
            End If

            If Success = False Then
                Log.AddWarning("Load Plugin Test", "Loading a plugin from " & IO.Path.GetFileName(SourceFile) & " failed: " & vbCrLf & Errors.ToString)
                AllSuccess = False
            Else
                toReallyAdd.Add(added)
            End If
        Next
        ' SuccessCount is added to rather than reset, so it can total several assemblies;
        ' AllSuccess stays False if any one plugin failed, even though the passing ones are still
        ' added.
        SuccessCount += toReallyAdd.Count
        Prov.AddTools(toReallyAdd)
        Return AllSuccess
    End Function
End Class
End Namespace
