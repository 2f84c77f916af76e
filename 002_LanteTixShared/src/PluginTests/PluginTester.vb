Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.PluginTests.Tests

Namespace PluginTests
''' <summary>
''' Hands a plugin to the tester of its kind. Kinds without a tester pass.
''' </summary>
Public Class PluginTester
    Implements PluginTest

    Public Function TestPlugin(Plugin As LanteTixPlugin, Errors As System.Text.StringBuilder) As Boolean Implements PluginTest.TestPlugin
        Dim tester As PluginTest = Nothing
        If TypeOf Plugin Is LanteTixPlugin_DataManipulation Then
            tester = New DataManipulationTester
        ElseIf TypeOf Plugin Is LanteTixPlugin_DataManipulation2 Then
            tester = New DataManipulation2Tester
        ElseIf TypeOf Plugin Is LanteTixPlugin_MultifitModel Then
            tester = New MultifitModelTest
        ElseIf TypeOf Plugin Is LanteTixPlugin_WeightMode Then
            tester = New WeightModeTest
        End If
        If tester Is Nothing Then Return True
        Return tester.TestPlugin(Plugin, Errors)
    End Function
End Class
End Namespace
