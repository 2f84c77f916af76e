' Smoke-tests a second-generation data manipulation plugin by reading its button title and spectra
' selection method, then running its spectra manipulation on two small synthetic spectra. Each
' check catches its own exception and appends a message, so one failure does not hide the others.
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports System.Threading

Namespace PluginTests.Tests
Public Class DataManipulation2Tester
    Implements PluginTest

    Public Function TestPlugin(Plugin As LanteTixPlugin, Errors As Text.StringBuilder) As Boolean Implements PluginTest.TestPlugin
        Dim Plug = DirectCast(Plugin, LanteTixPlugin_DataManipulation2)
        Dim Success = True

        Try
            If String.IsNullOrEmpty(Plug.ButtonInformation.ButtonTitle) Then
                Success = False
                Errors.AppendLine("Button title returned null")
            End If
        Catch ex As Exception
            Errors.AppendLine("Button title threw exception: " & ex.ToString)
            Success = False
        End Try

        Try
            ' The value is discarded; only whether reading the property throws matters.
            Dim x = Plug.SpectraSelectionMethod
        Catch ex As Exception
            Errors.AppendLine("SpectraSelectionMethod threw exception: " & ex.ToString)
            Success = False
        End Try

        ' Both spectra share the same first array, and the other two arrays of the second are ten
        ' times those of the first, e.g. 20 becomes 200, giving two distinct but consistent
        ' inputs.
        Dim s1 As New ImpedanceSpectrum(New Double() {10, 20, 30, 40, 50}, New Double() {10, 20, 30, 40, 50}, New Double() {-10, -20, -30, -40, -50})
        Dim s2 As New ImpedanceSpectrum(New Double() {10, 20, 30, 40, 50}, New Double() {100, 200, 300, 400, 500}, New Double() {-100, -200, -300, -400, -500})
        Dim Selected As New List(Of ImpedanceSpectrum) From {s1, s2}

        Try
            ' The async call runs on a thread-pool task and Wait blocks until it ends, so an
            ' exception arrives wrapped in an AggregateException, which this Catch still records.
            Task.Run(Async Function()
                         Await Plug.ManipulateSpectraAsync(Selected, ExecutionMode.StandaloneRun, Nothing, CancellationToken.None)
                     End Function).Wait()
        Catch ex As Exception
            Errors.AppendLine("ManipulateSpectraAsync threw exception: " & ex.ToString)
            Success = False
        End Try

        Return Success
    End Function
End Class
End Namespace
