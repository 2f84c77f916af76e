' Checks that a data manipulation plugin has a non-empty button title and that reading its button
' image, selected-spectra flag and data-change flag does not throw. Each property has its own Try
' block, so every failing property adds a line to Errors, and the result is False if any check
' failed.
Imports System.Text
Imports LanteTix_SDK.Plugins

Namespace PluginTests.Tests
    Public Class DataManipulationTester
        Implements PluginTest

        Public Function TestPlugin(Plugin As LanteTixPlugin, Errors As StringBuilder) As Boolean Implements PluginTest.TestPlugin
            Dim Plug = DirectCast(Plugin, LanteTixPlugin_DataManipulation)
            Dim Success = True

            Try
                If String.IsNullOrEmpty(Plug.ButtonTitle) Then
                    Success = False
                    Errors.AppendLine("Button title returned null")
                End If
            Catch ex As Exception
                Errors.AppendLine("Button title threw exception: " & ex.ToString)
                Success = False
            End Try
            Try
                ' Only a throw counts as failure here; a null image or any flag value is accepted.
                Dim img = Plug.ButtonImage
            Catch ex As Exception
                Errors.AppendLine("Button image threw exception: " & ex.ToString)
                Success = False
            End Try
            Try
                Dim Always = Plug.AlwaysUseSelectedSpectra
            Catch ex As Exception
                Errors.AppendLine("AlwaysUseSelectedSpectra threw exception: " & ex.ToString)
                Success = False
            End Try
            Try
                Dim Change = Plug.DoesChangeData
            Catch ex As Exception
                Errors.AppendLine("DoesChangeData threw exception: " & ex.ToString)
                Success = False
            End Try

            Return Success
        End Function

    End Class

End Namespace
