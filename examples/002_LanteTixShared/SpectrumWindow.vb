' The host's window: shows a read spectrum as a Nyquist plot in 002's JwGraphGS and opens the model
' builder, the model library and the element tests from its menu.
Imports LanteTix.MathNG.EISModels
Imports LanteTix_SDK.Common
Imports LanteTix_Shared.EISModels
Imports LanteTix_Shared.EISModels.Controls.ModelBuilder
Imports LanteTix_Shared.EISModels.Controls.ModelLibrary
Imports LanteTix_Shared.ImpedanceGraphing
Imports prilarix.jwGraph

Public Class SpectrumWindow
    Inherits Form

    Private ReadOnly provider As New EISModelProvider(New DoubleCircuitElementFactory())
    Private ReadOnly library As String = IO.Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "models.xml")
    Private ReadOnly userLibrary As String = IO.Path.Combine(IO.Path.GetTempPath(), "ReadSpectrum-user-models.xml")
    Private ReadOnly status As New Label With {.Dock = DockStyle.Bottom, .Text = "Model: R-(R)(C)"}

    Public Sub New(title As String, spectra As IEnumerable(Of ImpedanceSpectrum))
        Text = title
        Size = New Size(900, 650)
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
        models.DropDownItems.Add("Element tests...", Nothing, Sub() Call New LanteTix_Shared.ElementTests.ElementTestInterface().Show(Me))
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

    Private Sub ShowLibrary(sender As Object, e As EventArgs)
        Using dlg As New SelectModel(Me)
            dlg.ListModels(New ModelLibraryLoader(New LibraryFile(library, False)).LoadLibrary().Models)
            If dlg.ShowDialog(Me) = DialogResult.OK Then
                status.Text = "Models: " & String.Join(", ", dlg.GetSelectedModels().Select(Function(m) m.Model))
            End If
        End Using
    End Sub
End Class
