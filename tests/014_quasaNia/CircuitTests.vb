Imports System.CodeDom.Compiler
Imports quasaNia.EquivalentCircuitv2
Imports quasaNia.EquivalentCircuitv2.ExpressionGenerator
Imports Xunit

Public Class CircuitTests
    Private ReadOnly provider As New clsChainProvider()

    <Fact>
    Public Sub ParsesCircuitStringIntoTree()
        Dim c = provider.ChainFromString("R-(R)(C)")
        Assert.Equal({"R", "R", "C"}, c.GetAllElements().Select(Function(e) e.Abbreviation).ToArray())
        Assert.Equal(3, c.GetParameterNames().Length)
        Assert.Equal("", provider.CheckForErrors("R-(R)(C)"))
        Assert.NotEqual("", provider.CheckForErrors("R-(R)(C"))
    End Sub

    <Fact>
    Public Sub ParameterValuesAndErrorsFollowTheInput()
        Dim c = provider.ChainFromString("R-C")
        Dim r As New clsResistor()
        Dim lookup As New Dictionary(Of Long, CircuitElementParameterSettings) From {{r.UniqueID, New CircuitElementParameterSettings With {.Values = {42.0}}}}
        Assert.Equal({42.0, New clsCapacitor().StandardParameterValues(0)}, c.GetParameterValuesWithLookup(lookup))
        ' A lowercase letter with no element letter before it is reported.
        Assert.Contains("position: 1", provider.CheckForErrors("w-R"))
    End Sub

    <Fact>
    Public Sub ListsContainedElementsOnce()
        Assert.Equal({"R", "C", "I"}, clsChainProvider.GetContainedElements("R-(R)(C)-I"))
    End Sub

    <Fact>
    Public Sub ComputesImpedanceOfModel()
        Dim c = provider.ChainFromString("R-(R)(C)")
        Dim p = {10.0, 100.0, 0.00001}
        Dim w = 2 * Math.PI * 159.1549
        Dim expected = 10.0 + New Numerics.Complex(100, 0) / New Numerics.Complex(1, w * 100 * 0.00001)
        Dim z = c.Impedance(159.1549, p)
        Assert.Equal(expected.Real, z.Real, 6)
        Assert.Equal(expected.Imaginary, z.Imaginary, 6)
        ' Two inductive points of 1 mH each: their mean, raised three decades, bounds L at 1 H.
        Dim inductive As New ImpedanceSpectrum With {.Frequencies = {1000.0, 10000.0}, .ZReal = {1.0, 2.0}, .ZImag = {2 * Math.PI, 20 * Math.PI}}
        Assert.Equal(1.0, New NonIdealInductor().GetTightLimits(inductive)(1)(0), 9)
        ' An ideal 1 uF capacitor: the capacitance bounds lie three decades either side of 1 uF.
        Dim capacitive As New ImpedanceSpectrum With {.Frequencies = {10.0, 100.0, 1000.0}, .ZReal = {0.0, 0.0, 0.0}, .ZImag = {-1 / (2 * Math.PI * 0.00001), -1 / (2 * Math.PI * 0.0001), -1 / (2 * Math.PI * 0.001)}}
        Assert.Equal(0.001, New clsHavriliakNegamiElement().GetTightLimits(capacitive)(1)(0), 9)
        Assert.Equal(0.001, New clsColeColeElement().GetTightLimits(capacitive)(1)(0), 9)
        Assert.Equal(0.001, New clsColeDavidsonElement().GetTightLimits(capacitive)(1)(0), 9)
        Assert.Equal(1.0, New clsInductor().GetTightLimits(inductive)(1)(0), 9)
    End Sub

    <Fact>
    Public Sub GeneratedCSharpCodeComputesTheSameImpedance()
        Dim c = provider.ChainFromString("R-(R)(C)-P")
        Dim p = {10.0, 100.0, 0.00001, 0.001, 0.8}
        Dim code = New ChainExpressionGenerator(New ExpressionFactoryCS()).ChainToExpression(c)
        Using cs = CodeDomProvider.CreateProvider("CSharp")
            Dim opts As New CompilerParameters({"System.dll", "System.Numerics.dll"}) With {.GenerateInMemory = True}
            Dim res = cs.CompileAssemblyFromSource(opts, "using System; public class M {" & code & "}")
            Assert.False(res.Errors.HasErrors, String.Join(vbLf, res.Errors.Cast(Of CompilerError).Select(Function(e) e.ErrorText)))
            Dim m = res.CompiledAssembly.CreateInstance("M")
            Dim z = CType(m.GetType().GetMethod("Impedance").Invoke(m, {1000.0, p}), Numerics.Complex)
            Dim zq = c.Impedance(1000.0, p)
            Assert.Equal(zq.Real, z.Real, 6)
            Assert.Equal(zq.Imaginary, z.Imaginary, 6)
        End Using
        Assert.Contains("function", New ChainExpressionGenerator(New ExpressionFactoryOctave()).ChainToExpression(c))
        Assert.Contains("Function", New ChainExpressionGenerator(New ExpressionFactoryVB()).ChainToExpression(c))
    End Sub

    <Fact>
    Public Sub DrawsCircuitImage()
        Dim img = provider.GetChainImage(provider.ChainFromString("R-(R)(C)"), 1.0, Color.White, True)
        Assert.True(img.Width > 50 AndAlso img.Height > 10)
        Dim dark = 0
        For x = 0 To img.Width - 1 Step 2
            For y = 0 To img.Height - 1 Step 2
                If img.GetPixel(x, y).GetBrightness() < 0.5 Then dark += 1
            Next
        Next
        Assert.True(dark > 20)
        Dim preview As New EquivalentCircuitPreview With {.Provider = provider, .Circuit = "R-(R)(C)"}
        ' A click on the C (element 2) reports its first parameter, index 2.
        Dim ele = -1, strPos = -1, firstPar = -1
        For x = 0 To img.Width - 1 Step 3
            For y = 0 To img.Height - 1 Step 3
                If ele <> 2 Then preview.GetElementIndexFromPixelPosition(New Point(x, y), ele, strPos, firstPar)
            Next
        Next
        Assert.Equal(2, ele)
        Assert.Equal(2, firstPar)
        Using big = preview.GetImage(2.0, Color.Transparent, True)
            Assert.True(big.Width > img.Width)
        End Using
    End Sub

    <Fact>
    Public Sub ExportDialogPutsPngOnClipboard()
        Dim preview As New EquivalentCircuitPreview With {.Provider = provider, .Circuit = "R-C"}
        Using dlg As New frmEquiCircuitImageExportSettings(preview, True, 1.5)
            Dim field = Function(n As String) dlg.GetType().GetField("_" & n, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(dlg)
            dlg.Show()
            CType(field("rbToClip"), RadioButton).Checked = True
            CType(field("btnExport"), Button).PerformClick()
            Assert.True(Clipboard.GetDataObject().GetDataPresent("PNG"))
        End Using
    End Sub

    <Fact>
    Public Sub ModelBuilderAndWizardsBuildCircuits()
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "q014lib")
        IO.Directory.CreateDirectory(dir)
        Dim builtIn = IO.Path.Combine(dir, "builtin.xml"), user = IO.Path.Combine(dir, "user.xml")
        ' A library file that cannot be parsed is kept as it is when a model is added.
        Dim broken = IO.Path.Combine(dir, "broken.xml")
        IO.File.WriteAllText(broken, "<?xml version=""1.0""?><SerializedModelLibrary><Models><LibraryModel><M>R</M>")
        Dim loader As New ModelLibrary.ModelLibraryLoader(New ModelLibrary.LibraryFile(broken, True))
        Assert.False(loader.AddModel(New ModelLibrary.LibraryModel With {.Model = "RC", .Group = "G"}))
        Assert.EndsWith("<M>R</M>", IO.File.ReadAllText(broken))
        Using f As New Form()
            Dim mb As New ModelBuilder.ModelBuilder()
            f.Controls.Add(mb)
            mb.Setup(provider, builtIn, user)
            f.Show()
            mb.Model = "R-(R)(C)"
            Assert.Equal("R-(R)(C)", mb.Model)
            Assert.True(mb.OKButton.Enabled)
            mb.Model = "R-(Q)(C)"
            Assert.False(mb.OKButton.Enabled)
            mb.Model = "R"
            Dim buttons = mb.Controls.Find("flpMainButtons", True)(0).Controls.Cast(Of Control)().ToList()
            Assert.Equal(buttons.Count, buttons.Select(Function(b) b.Location).Distinct().Count())
            Dim capButton = buttons.First(Function(b) b.Tag IsNot Nothing AndAlso b.Tag.TextToEnter = "C")
            capButton.GetType().GetMethod("OnMouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(capButton, {New MouseEventArgs(MouseButtons.Left, 1, 1, 1, 0)})
            Assert.Equal("RC", mb.Model)
        End Using
        Using w As New TLMWizard(provider, builtIn, user)
            w.Show()
            Assert.False(String.IsNullOrEmpty(w.Circuit))
            Assert.Equal("", provider.CheckForErrors(w.Circuit))
        End Using
        Using d As New frmBuildDebye()
            d.Show()
            Assert.Equal("", provider.CheckForErrors(d.SelectedModel))
        End Using
        ' An empty library lists no categories and no rows.
        Using l As New ModelLibrary.ModelList()
            l.ShowModels(New List(Of ModelLibrary.LibraryModel))
            Assert.Equal(0, CType(l.Controls.Find("MarkedDGV1", True)(0), DataGridView).Rows.Count)
        End Using
    End Sub
End Class
