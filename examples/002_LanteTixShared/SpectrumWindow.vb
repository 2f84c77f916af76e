' The host's window: shows a read spectrum as a Nyquist plot in 002's JwGraphGS and opens 002's
' dialogs from its menu (model builder, library, element tests, graph styles and settings, axis value,
' the export dialog with its exporter SpectrumExporter, the circuit tools on 014's chains, licences).
Imports LanteTix.MathNG.EISModels
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports clsChainProvider = quasaNia.EquivalentCircuitv2.clsChainProvider
Imports LanteTix_Shared.EISModels
Imports LanteTix_Shared.EISModels.Controls.ModelBuilder
Imports LanteTix_Shared.EISModels.Controls.ModelLibrary
Imports LanteTix_Shared.ImpedanceGraphing
Imports LibraryFile = quasaNia.EquivalentCircuitv2.ModelLibrary.LibraryFile
Imports prilarix.jwGraph

Public Class SpectrumWindow
    Inherits Form

    Private ReadOnly provider As New EISModelProvider(New DoubleCircuitElementFactory())
    Private ReadOnly library As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "models.xml")
    Private ReadOnly userLibrary As String = IO.Path.Combine(IO.Path.GetTempPath(), "ReadSpectrum-user-models.xml")
    Private ReadOnly status As New Label With {.Dock = DockStyle.Bottom, .Text = "Model: R-(R)(C)"}
    Private ReadOnly shownSpectra As List(Of ImpedanceSpectrum)

    Public Sub New(title As String, spectra As IEnumerable(Of ImpedanceSpectrum))
        Text = title
        Size = New Size(900, 650)
        shownSpectra = spectra.ToList
        Dim graph As New JwGraphGS With {.Dock = DockStyle.Fill}
        For Each s In spectra
            Dim points = Enumerable.Range(0, s.Data.Count).Select(Function(i) s.Data(i).Impedance).ToList
            graph.Series.AddSeries(Series.enumSeriesType.PointLine, Axis.enumAxisLocation.Primary,
                                   points.Select(Function(p) p.Real), points.Select(Function(p) -p.Imaginary))
        Next
        graph.XAxis.Title = "Z' / Ohm"
        graph.Y1Axis.Title = "-Z'' / Ohm"
        graph.AutoScale(True)

        Dim menu As New MenuStrip
        Dim models = DirectCast(menu.Items.Add("Models"), ToolStripMenuItem)
        models.DropDownItems.Add("Model builder...", Nothing, AddressOf ShowModelBuilder)
        models.DropDownItems.Add("Select from library...", Nothing, AddressOf ShowLibrary)
        models.DropDownItems.Add("Element tests...", Nothing, AddressOf ShowElementTests)
        Dim graphMenu = DirectCast(menu.Items.Add("Graph"), ToolStripMenuItem)
        graphMenu.DropDownItems.Add("Graph styles...", Nothing, AddressOf ShowStyles)
        graphMenu.DropDownItems.Add("Global graph settings...", Nothing, AddressOf ShowGlobalSettings)
        graphMenu.DropDownItems.Add("Axis value...", Nothing, Sub()
                                                                  Dim axes As New LanteTix_Shared.Tools.ToolProvider(Of LanteTixPlugin_AxisValue)
                                                                  Using dlg As New LanteTix_Shared.frmSelectAxisValue
                                                                      If dlg.ShowDialog(Me, axes, axes.GetTool("Frequency"), True) = DialogResult.OK Then status.Text = "Axis value: " & dlg.SelectedTool.Name
                                                                  End Using
                                                              End Sub)
        graphMenu.DropDownItems.Add("Export spectra...", Nothing, Sub()
                                                                      ' No spectra: the dialog's own "No data is available" message.
                                                                      LanteTix_Shared.ExportInterface.ShowExportContents(Me, If(shownSpectra.Count > 0, shownSpectra, Nothing), New SpectrumExporter)
                                                                  End Sub)
        Dim circuits = DirectCast(menu.Items.Add("Circuits"), ToolStripMenuItem)
        circuits.DropDownItems.Add("CPE selector...", Nothing, Sub() Call New LanteTix_Shared.CPESelector(New List(Of String) From {"R-(R)(P)"}, New clsChainProvider).ShowDialog(Me))
        circuits.DropDownItems.Add("Element selector...", Nothing, Sub() Call New LanteTix_Shared.ElementSelector(New List(Of String) From {"R-(R)(C)"}, New clsChainProvider).ShowDialog(Me))
        circuits.DropDownItems.Add("Model styler...", Nothing, Sub()
                                                                   Dim styler As New LanteTix_Shared.LanteTixUI.ModelStyler.ModelStyler
                                                                   styler.Setup(New clsChainProvider, "R-(R)(C)", library, userLibrary)
                                                                   ShowControl("Model styler", styler)
                                                               End Sub)
        circuits.DropDownItems.Add("Expression generator...", Nothing, Sub()
                                                                           Dim generator As New LanteTix_Shared.LanteTixUI.ExpressionGenerator.ExpressionGeneratorControl
                                                                           generator.Initialize(New clsChainProvider().ChainFromString("R-(R)(C)"))
                                                                           ShowControl("Expression generator", generator)
                                                                       End Sub)
        Dim help = DirectCast(menu.Items.Add("Help"), ToolStripMenuItem)
        help.DropDownItems.Add("Licences", Nothing, Sub()
                                                        Dim licences As New LanteTix_Shared.UserInterface.LicenseContextMenu
                                                        licences.SetParent(Me)
                                                        licences.Show(Me, New Point(100, 40))
                                                    End Sub)
        Controls.Add(graph)
        Controls.Add(status)
        Controls.Add(menu)
        MainMenuStrip = menu
    End Sub

    Private Sub ShowModelBuilder(sender As Object, e As EventArgs)
        Using f As New Form With {.Text = "Model builder", .Size = New Size(900, 600)}
            Dim builder As New ModelBuilder With {.Dock = DockStyle.Fill}
            f.Controls.Add(builder)
            builder.Setup(provider, library, userLibrary)
            If f.ShowDialog(Me) = DialogResult.OK Then status.Text = "Model: " & builder.Model
        End Using
    End Sub

    Private Function ShowControl(title As String, ctl As Control) As Form
        Dim f As New Form With {.Text = title, .Size = New Size(800, 550)}
        ctl.Dock = DockStyle.Fill
        f.Controls.Add(ctl)
        f.Show(Me)
        Return f
    End Function

    ' Shows the program's values; on close they are written and every open JwGraphGS takes them over.
    Private Sub ShowGlobalSettings(sender As Object, e As EventArgs)
        Dim settings As New LanteTix_Shared.UserInterface.GlobalGraphSettingsControl
        settings.InitializeStatic()
        AddHandler ShowControl("Global graph settings", settings).FormClosed, Sub()
                                                                                  settings.WriteSettings()
                                                                                  GlobalGraphSettings.RequestGlobalUpdate()
                                                                              End Sub
    End Sub

    Private Sub ShowStyles(sender As Object, e As EventArgs)
        Dim styles As New LanteTix_Shared.GraphStylesv2.StyleManagement.StyleProvider(IO.Path.Combine(IO.Path.GetTempPath(), "ReadSpectrum-styles.json"))
        Try
            styles.LoadStyles()
        Catch ex As LanteTix_Shared.GraphStylesv2.StyleManagement.StyleProviderFileNotFoundException
            ' No saved styles yet: the premade ones are offered.
        End Try
        Dim library As New LanteTix_Shared.GraphStylesv2.StyleManagement.StyleLibraryControl
        library.Initialize(styles, New LanteTix_Shared.GraphStylesv2.Designers.GraphStyleControlFactory)
        ShowControl("Graph styles", library)
    End Sub

    Private Sub ShowElementTests(sender As Object, e As EventArgs)
        Dim tests As New LanteTix_Shared.ElementTests.ElementTestInterface With {.StartPosition = FormStartPosition.CenterParent}
        tests.StartTests(Nothing)
        tests.Show(Me)
    End Sub

    Private Sub ShowLibrary(sender As Object, e As EventArgs)
        Using dlg As New SelectModel(Me)
            dlg.ListModels(New ModelLibraryLoader(New LibraryFile(library, False)).LoadLibrary().Models)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                status.Text = "Models: " & String.Join(", ", dlg.GetSelectedModels().Select(Function(m) m.Model))
            End If
        End Using
    End Sub
End Class
