Imports LanteTix_SDK.Plugins

Namespace PluginTests.Tests
''' <summary>
''' A multifit model passes when RequiredMetadata can be read and TransferFunction is non-empty.
''' </summary>
Public Class MultifitModelTest
    Implements PluginTest

    Public Function TestPlugin(Plugin As LanteTixPlugin, Errors As Text.StringBuilder) As Boolean Implements PluginTest.TestPlugin
        ' DirectCast throws if Plugin is not a LanteTixPlugin_MultifitModel, and since that is
        ' outside any Try the exception reaches the caller instead of Errors.
        Dim Plug = DirectCast(Plugin, LanteTixPlugin_MultifitModel)
        Dim Success = True

        ' Each check has its own Try, so a throwing RequiredMetadata still lets TransferFunction
        ' be checked and both failures land in Errors.
        Try
            Dim x = Plug.RequiredMetadata
        Catch ex As Exception
            Errors.AppendLine("RequiredMetadata threw exception: " & ex.ToString)
            Success = False
        End Try

        Try
            Dim x = Plug.TransferFunction
            ' Nothing and "" both fail here, while a whitespace-only string passes.
            If String.IsNullOrEmpty(x) Then
                Errors.AppendLine("TransferFunction is empty")
                Success = False
            End If
        Catch ex As Exception
            Errors.AppendLine("TransferFunction threw exception: " & ex.ToString)
            Success = False
        End Try

        ' Success only ever changes from True to False, so any single failed check fails the whole
        ' test.
        Return Success
    End Function
End Class
End Namespace
