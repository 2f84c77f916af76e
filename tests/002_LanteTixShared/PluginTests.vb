Imports System.IO
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared
Imports LanteTix_Shared.PluginTests
Imports LanteTix_Shared.PluginValidation
Imports LanteTix_Shared.Tools
Imports quasaNia.GeneralTools.DebugLogV2
Imports Xunit

Public Class PluginTests

    <Fact>
    Public Sub ToolProviderFindsBuiltInPluginsAndThePresetsAxisValues()
        Dim weights As New ToolProvider(Of LanteTixPlugin_WeightMode)
        Assert.Equal(8, weights.AvailableTools.Count)
        ' Removing the selected last tool selects the one before it.
        weights.Index = 7
        weights.RemoveTool(weights.Current)
        Assert.Same(weights.AvailableTools(6), weights.Current)
        Dim axes As New ToolProvider(Of LanteTixPlugin_AxisValue)
        For Each preset In New ToolProvider(Of LanteTixPlugin_PlotPreset)().AvailableTools
            For Each name In {preset.XValueName, preset.Y1ValueName, preset.Y2ValueName, preset.Y1ValueNameNonNegative, preset.Y2ValueNameNonNegative}
                Assert.True(axes.ContainsTool(name), preset.Name & ": " & name)
            Next
        Next
    End Sub

    <Fact>
    Public Sub WeightModesAndAxisValuesComputeOnAPoint()
        Dim z As New EISValue(10, 3, -4)
        Dim prop = New ToolProvider(Of LanteTixPlugin_WeightMode)().GetTool("Proportional Weighting").CalculateWeights({z})(0)
        Assert.Equal(0.04, prop.Real, 12)
        Dim impedance = New ToolProvider(Of LanteTixPlugin_TransferFunction)().GetTool("Impedance")
        Dim axes As New ToolProvider(Of LanteTixPlugin_AxisValue)
        Assert.Equal(5, axes.GetTool("Magnitude").GetValue(10, 3, -4, impedance), 12)
        Assert.Equal(-4, axes.GetTool("Imaginary part").GetValue(10, 3, -4, impedance), 12)
        Assert.Equal(10, axes.GetTool("Frequency").GetValue(10, 3, -4, impedance), 12)
        Dim admittance = New ToolProvider(Of LanteTixPlugin_TransferFunction)().GetTool("Admittance").ConvertValue(10, 3, -4)
        Assert.Equal(0.16, admittance.Imaginary, 12)
        Dim fit = New ToolProvider(Of LanteTixPlugin_ResultEvaluator)().GetTool("1st order: Linear Fit").GetInitialValues({1, 2, 3}, {3, 5, 7})
        Assert.Equal({2.0, 1.0}, fit.Select(Function(v) Math.Round(v, 9)))
    End Sub

    Private Const WeightModeSource As String =
        "Imports LanteTix_SDK.Common" & vbLf & "Imports LanteTix_SDK.libMath" & vbLf & "Imports LanteTix_SDK.Plugins" & vbLf &
        "Public Class MyWeights" & vbLf & "Inherits LanteTixPlugin_WeightMode" & vbLf &
        "Public Overrides ReadOnly Property Name As String = ""My weights""" & vbLf &
        "Public Overrides ReadOnly Property Description As String = ""d""" & vbLf &
        "Public Overrides ReadOnly Property Abbreviation As String = ""mw""" & vbLf &
        "Public Overrides Function CalculateWeights(data As IList(Of EISValue)) As IList(Of Complex)" & vbLf &
        "Return data.Select(Function(d) New Complex(WEIGHT, WEIGHT)).ToList()" & vbLf & "End Function" & vbLf & "End Class"

    Private Shared Function NewCode(source As String) As PluginCode
        Dim p As New PluginCode With {.Code = source, .Language = PluginCode.eLanguage.VB}
        p.References.AddRange({"mscorlib.dll", "netstandard.dll", "System.dll", "System.Core.dll"})
        Return p
    End Function

    <Fact>
    Public Sub PluginCodeCompilesBothLanguagesAndReportsErrors()
        Assert.Equal(PluginCode.SuccessMessage, NewCode(WeightModeSource.Replace("WEIGHT", "1")).GetTestResults())
        Dim cs = NewCode("using LanteTix_SDK.Plugins; public class G : LanteTixPlugin_Generic { public override string Name => ""g""; public override string Description => ""d""; }")
        cs.Language = PluginCode.eLanguage.ilCS
        Assert.Equal(PluginCode.SuccessMessage, cs.GetTestResults())
        cs.Code = "public class G" & vbLf & "{ int x = ""a""; }"
        Assert.StartsWith("Line 2: CS0029", cs.GetTestResults())
    End Sub

    <Fact>
    Public Sub PluginCodeSavesAndLoadsItsSource()
        Dim p = NewCode("x")
        p.Language = PluginCode.eLanguage.C
        p.OutputName = "out.dll"
        Dim file = Path.GetTempFileName()
        p.SaveToFile(file)
        Dim back = PluginCode.FromFile(file)
        Assert.Equal(PluginCode.eLanguage.CS, back.Language)
        Assert.Equal(p.References, back.References)
        Assert.Equal("out.dll", back.OutputName)
        IO.File.Delete(file)
    End Sub

    <Fact>
    Public Sub PerformLoadRegistersOnlyPluginsThatPassTheirTest()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)).FullName
        Dim provider As New ToolProvider(Of LanteTixPlugin_WeightMode)
        Dim log As New DebugLogV2
        For Each item In {("good", "1", True), ("bad", "0", False)}
            Dim dll = Path.Combine(dir, item.Item1 & ".dll")
            Dim msg As String = Nothing
            Assert.True(PluginCode.CompileToFile(NewCode(WeightModeSource.Replace("MyWeights", item.Item1).Replace("My weights", item.Item1).Replace("WEIGHT", item.Item2)), dll, msg), msg)
            Dim count = 0
            Dim initialized As New List(Of LanteTixPlugin)
            Dim ok = New PluginLoadTester(Of LanteTixPlugin_WeightMode)().PerformLoad(dll, Reflection.Assembly.LoadFile(dll), dir, count, provider, log, True, AddressOf initialized.Add)
            Assert.Equal(item.Item3, ok)
            Assert.Equal(item.Item3, provider.ContainsTool(item.Item1))
            Assert.Equal(dll, initialized.Single.PluginSourcePath)
        Next
        Assert.Contains("only 0", log.Entries.Single.Item4)
    End Sub

    <Fact>
    Public Sub NewAndChangedPluginFilesNeedApproval()
        Dim dir = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Guid.NewGuid.ToString)).FullName
        Dim listFile = Path.Combine(dir, "plugins.dat")
        Dim key = Convert.ToBase64String(Enumerable.Range(1, 32).Select(Function(i) CByte(i)).ToArray)
        File.WriteAllText(Path.Combine(dir, "a.dll"), "one")
        File.WriteAllText(Path.Combine(dir, "b.xml"), "source")
        File.WriteAllText(Path.Combine(dir, "b.dll"), "two")
        Dim asked As PluginListTrifecta = Nothing
        Dim validate = Function() KnownPluginLoading.ValidatePlugins(KnownPluginLoading.GeneratePluginFileList(dir, True, True, True, AddressOf Console.WriteLine),
                                                                      Sub(t)
                                                                          asked = t
                                                                          t.Unknown.ForEach(Sub(p) p.IsActive = True)
                                                                      End Sub, key, listFile, AddressOf Console.WriteLine)
        ' With executable plug-ins off, b.dll is not loaded, so b.xml is.
        Assert.Equal("b.xml", Path.GetFileName(KnownPluginLoading.GeneratePluginFileList(dir, True, True, False, AddressOf Console.WriteLine).Single.Filename))
        ' b.xml is left out because b.dll is there.
        Assert.Equal(2, validate().Count)
        Assert.Equal(2, asked.Unknown.Count)
        asked = Nothing
        Assert.True(validate().All(Function(p) p.IsActive))
        Assert.Null(asked)
        File.WriteAllText(Path.Combine(dir, "a.dll"), "changed")
        Dim merged = validate()
        Assert.Equal("a.dll", Path.GetFileName(asked.Changed.Single.Filename))
        Assert.False(merged.Single(Function(p) p.Filename.EndsWith("a.dll")).IsActive)
    End Sub

    <Fact>
    Public Sub ReorderByTauSortsRcGroupsByTimeConstant()
        Dim s As New ImpedanceSpectrum
        s.Analysis.Model = "R-(R)(C)-(R)(C)"
        For Each v In {1.0, 10, 0.001, 100, 0.00001}
            s.Analysis.Parameters.Add(New Fitparameter("p", False, v, 0))
        Next
        Dim reorder = New ToolProvider(Of LanteTixPlugin_DataManipulation2)().GetTool("ReorderElementsByTau")
        reorder.ManipulateSpectraAsync({s}, ExecutionMode.StandaloneRun, Nothing, Threading.CancellationToken.None).Wait()
        ' τ = 1e-3 s now comes before τ = 1e-2 s.
        Assert.Equal({1.0, 100, 0.00001, 10, 0.001}, s.Analysis.Parameters.Select(Function(p) p.Value))
    End Sub

End Class
