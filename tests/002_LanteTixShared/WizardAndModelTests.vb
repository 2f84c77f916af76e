Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Wizard
Imports LanteTix_SDK.Wizard.WizardOptionResults
Imports LanteTix_Shared.Tools
Imports Xunit

' Wizards and multi-fit models as the host calls them, on spectra of known circuits.
Public Class WizardAndModelTests

    Private Shared ReadOnly Wizards As New ToolProvider(Of LanteTixPlugin_Wizard)

    ' R0 = 1 Ω in series with Rct = 10 Ω || C = 1 mF: Z = 1 + 10 / (1 + iωτ) with τ = 10 ms and
    ' ω = 10^(k/2) from 0.01 to 1e6 s⁻¹, so the arc's apex lies at ω = 100 s⁻¹ on Z' = 6 Ω.
    Private Shared Function RcSpectrum() As ImpedanceSpectrum
        Dim a = Enumerable.Range(-4, 17).Select(Function(k) 10 ^ (k / 2) * 0.01).ToArray
        Return New ImpedanceSpectrum(a.Select(Function(x) x * 100 / (2 * Math.PI)).ToArray, a.Select(Function(x) 1 + 10 / (1 + x * x)).ToArray,
                                     a.Select(Function(x) -10 * x / (1 + x * x)).ToArray)
    End Function

    Private Shared Function Result(name As String, Optional options As Dictionary(Of String, OptionResultBase) = Nothing) As WizardResult
        Return Wizards.GetTool(name).RetrieveFitSetup(RcSpectrum, If(options, New Dictionary(Of String, OptionResultBase)))
    End Function

    <Fact>
    Public Sub BatteryWizardsFindOneArcWithItsResistances()
        For Each w In {("Battery Non-Interactive", "R-(R)(C)"), ("Battery, Empiric Non-Interactive", "R-(R)(P)")}
            Dim r = Result(w.Item1)
            Assert.Equal(w.Item2, r.Circuit)
            Assert.Equal(1, r.ParameterValues(0), 5)
            Assert.Equal(10, r.ParameterValues(1), 5)
        Next
        Dim battery = Result("Battery Non-Interactive")
        Assert.Equal("1", battery.AdditionalInfos("Number of semi circles"))
        ' C from ωRC = 1 with the arc's R at its apex (ω = 100 s⁻¹).
        Assert.Equal(1, battery.ParameterValues(2) * 1000, 5)
        Assert.Equal(1, Result("Battery, Empiric Non-Interactive").ParameterValues(2) * 1000, 5)
        ' Straight diffusion lines, lowest frequency first, of 5 points and of 14 points ending in
        ' 3 inductive ones, give a setup instead of an index error.
        For Each n In {5, 14}
            Dim line As New ImpedanceSpectrum(Enumerable.Range(0, n).Select(Function(i) 2.0 ^ i).ToArray, Enumerable.Range(0, n).Select(Function(i) 20.0 - i).ToArray,
                                              Enumerable.Range(0, n).Select(Function(i) i - Math.Min(n, 10.0)).ToArray)
            Assert.EndsWith("-P", Wizards.GetTool("Battery, Empiric Non-Interactive").RetrieveFitSetup(line, Nothing).Circuit)
            Assert.EndsWith("-P", Wizards.GetTool("Battery Non-Interactive").RetrieveFitSetup(line, Nothing).Circuit)
        Next
    End Sub

    <Fact>
    Public Sub SemicircleWizardTakesTheArcFromTheMarkedCentre()
        Dim circles As New PositionSelectOptionResult With {.MinX = 0, .MaxX = 12}
        circles.Values.Add(New PositionSelectOptionResult.RelSelectedLocation(0.5, 0.5))
        Dim r = Result("Semicircle Wizard", New Dictionary(Of String, OptionResultBase) From {
            {"TransferFunction", New MultipleChoiceOptionResult With {.Value = "Impedance"}}, {"CircleCount", New NumericOptionResult With {.Value = 1}},
            {"Additional", New CheckboxOptionResult With {.Value = False}}, {"CirclePositions", circles}})
        ' Offset R0, then the arc as R, P and its exponent: the width and τ / R = C of the apex point.
        Assert.Equal("R-(R)(P)", r.Circuit)
        Assert.Equal({1.0, 10, 0.001, 1}, r.ParameterValues.Select(Function(v) Math.Round(v, 4)))
    End Sub

    <Fact>
    Public Sub ConductivityWizardsFindTheArcAndTurnTheFittedResistanceIntoConductivity()
        ' Both take the whole arc as (R)(C), with C from ωRC = 1 at its apex.
        Dim search As New Dictionary(Of String, OptionResultBase) From {{"SearchBulkSemicircle", New CheckboxOptionResult With {.Value = True}},
                                                                        {"TransferFunction", New MultipleChoiceOptionResult With {.Value = "Automatic"}}}
        For Each name In {"Conductivity Non-Interactive", "Conductivity Interactive"}
            Dim r = Result(name, search)
            Assert.Equal("(R)(C)", r.Circuit)
            Assert.Equal(11, r.ParameterValues(0), 5)
            Assert.Equal(1, r.ParameterValues(1) * 1100, 5)
        Next
        ' A 5-point diffusion line, lowest frequency first, gives a setup instead of an index error.
        Dim line As New ImpedanceSpectrum({1.0, 2, 4, 8, 16}, {20.0, 19, 18, 17, 16}, {-5.0, -4, -3, -2, -1})
        For Each name In {"Conductivity Non-Interactive", "Conductivity Interactive"}
            Assert.StartsWith("P", Wizards.GetTool(name).RetrieveFitSetup(line, search).Circuit)
        Next
        Dim fit As New WizardFitResults With {.ParameterNames = New List(Of String) From {"Resistance 1"}, .ParameterValues = New List(Of Double) From {100}}
        Dim s = RcSpectrum()
        s.Metadata.SetOrCreate("Area", 4.0)
        s.Metadata.SetOrCreate("Thickness", 0.1)
        Assert.Equal(0.00025, Wizards.GetTool("Conductivity Non-Interactive").GetFurtherEvaluation(s, Nothing, fit).NewSecondaryParameters("FreeVariable").Item2, 12)
        ' The interactive one takes the cell constant from the file, from geometry or as entered.
        Dim interactive = Wizards.GetTool("Conductivity Interactive")
        For Each c In {("From file", 0.1, 4.0, 0.00025), ("From geometry", 0.2, 2.0, 0.001), ("Direct", 15.0, 0.0, 0.15)}
            Dim cell As New SubOptionOptionResult With {.SelectedSubItem = c.Item1}
            cell.Values.AddRange({New NumericOptionResult With {.Name = "Thickness", .Value = c.Item2}, New NumericOptionResult With {.Name = "Area", .Value = c.Item3},
                                  New NumericOptionResult With {.Name = "DirectCellConstant", .Value = c.Item2}})
            Dim options As New Dictionary(Of String, OptionResultBase) From {{"CellConstant", cell}}
            Assert.Equal(c.Item4, interactive.GetFurtherEvaluation(s, options, fit).NewSecondaryParameters("FreeVariable").Item2, 12)
        Next
        ' A fully inductive spectrum gives L and R instead of an index error.
        Dim coil As New ImpedanceSpectrum({1.0, 2, 4, 8, 16}, {1.0, 1, 1, 1, 1}, {1.0, 2, 4, 8, 16})
        For Each name In {"Conductivity Non-Interactive", "Conductivity Interactive"}
            Assert.Equal("IR", Wizards.GetTool(name).RetrieveFitSetup(coil, search).Circuit)
        Next
    End Sub

    <Fact>
    Public Sub ButlerVolmerModelsComputeTheirCircuit()
        ' At E = E0 with k0 = 1 and DRed = DOx = 0.5, Φf = 2 and Rct = σ/Φf = 1 Ω. At ω = 4 s⁻¹ the
        ' Warburg part is 1 - i and the 0.25 F double layer -i, so Z = 1 + 1 / (1/(2 - i) + i) = 1.25 - 0.75i.
        Dim models As New ToolProvider(Of LanteTixPlugin_MultifitModel)
        Dim x = {2 / Math.PI, 0, 0.3}
        For Each m In {("ButlerVolmer", {1.0, 0.5, 0.3, 0.5, 0.5, 293, 1, 0.25, 1, 2}), ("ButlerVolmerSharedREl", {1.0, 0.5, 0.3, 1, 0.5, 0.5, 293, 0.25, 1, 2})}
            Dim z = models.GetTool(m.Item1).FitFunction(x, m.Item2)
            Assert.Equal(1.25, z.Real, 9)
            Assert.Equal(-0.75, z.Imaginary, 9)
        Next
        Dim s As New ImpedanceSpectrum
        s.Metadata.SetOrCreate("DCVoltage", 0.3)
        Dim p = Function(values As Double()) values.Select(Function(v) New Fitparameter("p", False, v, 0)).ToList
        Dim evaluations = models.GetTool("ButlerVolmer").GetAdditionalEvaluations(s, Nothing, p({1, 0.5, 0.3, 0.5, 0.5, 293}), p({1, 0.25, 1, 2}))
        Assert.Equal(2, evaluations("Phi_F,BV"), 9)
        Assert.Equal(1, evaluations("Rct"), 9)
    End Sub

    <Fact>
    Public Sub TransferFunctionsConvertAndNormalize()
        ' Z = 3 - 4i at ω = 1 s⁻¹; normalized with area 2 and thickness 0.5.
        Const eps0 = 8.854187817E-12
        Dim tf As New ToolProvider(Of LanteTixPlugin_TransferFunction)
        For Each t In {("Impedance", {3.0, -4, 6, -8}), ("Admittance", {0.12, 0.16, 0.03, 0.04}),
                       ("Complex Capacitance", {0.16, -0.12, 0.04 / eps0, -0.03 / eps0}), ("Elastance", {4.0, 3, 16 * eps0, 12 * eps0})}
            Dim tool = tf.GetTool(t.Item1)
            Dim v = tool.ConvertValue(1 / (2 * Math.PI), 3, -4)
            Dim n = tool.NormalizeValue(1 / (2 * Math.PI), v.Real, v.Imaginary, 2, 0.5)
            Dim actual = {v.Real, v.Imaginary, n.Real, n.Imaginary}
            For i = 0 To 3
                Assert.Equal(1, actual(i) / t.Item2(i), 9)
            Next
        Next
    End Sub

    <Fact>
    Public Sub ResultEvaluatorsRecoverTheParametersOfTheirLaw()
        ' Data of a law at 300, 350 and 400 K go through the evaluator's pre-transforms as in the
        ' host, and its initial values give back the law's parameters.
        Dim evaluators As New ToolProvider(Of LanteTixPlugin_ResultEvaluator)
        Dim arrhenius = Function(t As Double) 100 * Math.Exp(-50000 / (8.3144621 * t))
        Dim vft = Function(t As Double) 2 * Math.Exp(100 / (t - 200))
        For Each c In {("Arrhenius (Kelvin)", 0.0, arrhenius, {50000.0, 100}), ("Arrhenius (Celsius)", 273.15, arrhenius, {50000.0, 100}),
                       ("Arrhenius (Linear, Kelvin)", 0.0, arrhenius, {50000.0, 100}), ("Arrhenius (Linear, Celsius)", 273.15, arrhenius, {50000.0, 100}),
                       ("Vogel-Fulcher-Tammann (Kelvin)", 0.0, vft, {2.0, 100, 200}), ("Vogel-Fulcher-Tammann (Celsius)", 273.15, vft, {2.0, 100, 200}),
                       ("Vogel-Fulcher-Tammann (logarithmic, Kelvin)", 0.0, vft, {Math.Log(2), 100, 200}),
                       ("Vogel-Fulcher-Tammann (logarithmic, Celsius)", 273.15, vft, {Math.Log(2), 100, 200}),
                       ("Grade 2: Parabola", 0.0, Function(t As Double) t * t, {1.0, 0, 0}), ("0 order: Average", 0.0, Function(t As Double) 4.0, {4.0})}
            Dim e = evaluators.GetTool(c.Item1)
            Dim x = {300.0, 350, 400}.Select(Function(t) e.PreTransformXValue(t - c.Item2)).ToArray
            Dim y = {300.0, 350, 400}.Select(Function(t) e.PreTransformYValue(c.Item3(t))).ToArray
            Dim p = e.GetInitialValues(x, y)
            Assert.True(c.Item4.Select(Function(v, i) Math.Abs(p(i) - v) <= 0.000001 * Math.Abs(v) + 0.000000001).All(Function(b) b), c.Item1 & ": " & String.Join(", ", p))
        Next
        ' The logarithm's start values can be evaluated at every point.
        Dim log = evaluators.GetTool("Logarithm")
        Dim start = log.GetInitialValues({1.0, 2, 3, 4, 5}, {1.0, 2.4, 3.2, 3.8, 4.2})
        Assert.DoesNotContain({1.0, 2, 3, 4, 5}.Select(Function(x) log.XYFunction(x, start)), Function(v) Double.IsNaN(v) OrElse Double.IsInfinity(v))
    End Sub

    <Fact>
    Public Sub DescriptiveStatisticsSummariseTheData()
        Dim stats = New ToolProvider(Of LanteTixPlugin_ResultEvaluator)().GetTool("Descriptive Statistics").GetDescriptiveStatistics({1.0, 2, 3, 4}, {2.0, 4, 6, 8})
        Assert.Equal(5.0, stats("Y Median"))
        Assert.Equal(Math.Sqrt(5), stats("Y Std Dev"), 9) ' of the population
        Assert.Equal(1, stats("Pearson Coefficient"), 9)
        ' Equally spaced values: W = 0.9929.
        Assert.Equal(0.9929, stats("Y Shapiro-Wilk W"), 4)
    End Sub

End Class
