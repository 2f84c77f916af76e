Imports Electrochemical_Calculator
Imports Xunit

' The calculators as the main form builds them; inputs are typed into their boxes and chosen in
' their combos (found by name), results read through GetResults. Expected values: the part's worked
' examples.
Public Class CalculatorTests

    Private Shared Function Ctl(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    ' Sets boxes ("name", "text") and combos ("cbName", index) in one go.
    Private Shared Sub Enter(parent As Control, ParamArray inputs() As Object)
        For i = 0 To inputs.Length - 1 Step 2
            Dim c = Ctl(Of Control)(parent, CStr(inputs(i)))
            If TypeOf c Is ComboBox Then
                CType(c, ComboBox).SelectedIndex = CInt(inputs(i + 1))
            ElseIf TypeOf c Is TabControl Then
                CType(c, TabControl).SelectedIndex = CInt(inputs(i + 1))
            Else
                c.Text = CStr(inputs(i + 1))
            End If
        Next
    End Sub

    Private Shared Function Res(comp As ECComponent, title As String, unit As String) As Double
        Return comp.GetResults().Single(Function(r) r.Title = title AndAlso r.Unit = unit).Value
    End Function

    <Fact>
    Public Sub Conductivity_FromResistance_OnAllFourCellConstantTabs()
        Dim c As New ConductivityComponent
        Assert.Equal(1.0, Res(c, "σ", "S/cm"), 9)
        Enter(c, "numResistance", "1", "cbResiDim", 1)
        Assert.Equal(1.0, Res(c, "σ", "mS/cm"), 9)
        Assert.Equal(1000.0, Res(c, "σ", "µS/cm"), 6)

        Enter(c, "tcCellConstantCond", 1, "numArea", "1", "numThickness", "1", "numResistance", "100", "cbResiDim", 0)
        Assert.Equal(0.1, Res(c, "K", "1/cm"), 9)
        Assert.Equal(1.0, Res(c, "σ", "mS/cm"), 9)

        Enter(c, "tcCellConstantCond", 2, "numDiameter", "10", "NumThicknessDia", "1", "numResistance", "1")
        Assert.Equal(0.12732, Res(c, "K", "1/cm"), 5)
        Assert.Equal(0.12732, Res(c, "σ", "S/cm"), 5)

        Enter(c, "tcCellConstantCond", 3, "numCellConstStandCondu", "1413", "cbCellConstStandCondu", 2,
              "numCellConstStandResi", "1", "cbCellConstStandResi", 1, "numResistance", "500")
        Assert.Equal(1.413, Res(c, "K", "1/cm"), 9)
        Assert.Equal(2.826, Res(c, "σ", "mS/cm"), 9)
    End Sub

    <Fact>
    Public Sub Resistance_FromConductivity()
        Dim c As New Resistance
        Enter(c, "numSig", "1", "cbResiDim", 2)
        Assert.Equal(1000.0, Res(c, "R", "Ω"), 6)
        Assert.Equal(1.0, Res(c, "R", "kΩ"), 9)

        Enter(c, "tcCellConstantCond", 1, "numArea", "2", "numThickness", "5", "numSig", "10", "cbResiDim", 3)
        Assert.Equal(0.25, Res(c, "K", "1/cm"), 9)
        Assert.Equal(2500.0, Res(c, "R", "Ω"), 6)
    End Sub

    <Fact>
    Public Sub CpeCapacitance_ByBrug_SerialParallelAndOmegaMax()
        Dim c As New BrugComponent
        Enter(c, "numQ1", "10", "cbQ1dim", 2, "numAlpha1", "0.9", "numRParallel", "100", "numREl", "10")
        Assert.Equal(4.642, Res(c, "C", "µF"), 3)
        Ctl(Of RadioButton)(c, "rbParallel").Checked = True
        Assert.Equal(3.556, Res(c, "C", "µF"), 3)
        Enter(c, "numAlpha1", "1")
        Assert.Equal(10.0, Res(c, "C", "µF"), 9)

        Enter(c, "tcCPEType", 1, "numQ2", "10", "cbQ2dim", 2, "numalpha2", "0.9", "numOmega", "100", "cbOmega", 1)
        Assert.Equal(6.31, Res(c, "C", "µF"), 3)
        Enter(c, "cbOmega", 0)
        Assert.Equal(5.25, Res(c, "C", "µF"), 3)
    End Sub

    <Fact>
    Public Sub Concentrations_OnAllFourTabs()
        Dim c As New ConcentrationComponent
        Assert.Equal(0.00001, Res(c, "m", "g"), 12)
        Enter(c, "numM", "58.44", "numc", "1", "cbcdim", 1, "numV", "1000")
        Assert.Equal(58.44, Res(c, "m", "g"), 9)

        Enter(c, "tcMain", 1, "numCfmM", "58.44", "numCfmmass", "5.844", "numCfmV", "100")
        Assert.Equal(1.0, Res(c, "c =", "mol/L"), 9)
        Assert.Equal(1000.0, Res(c, "c =", "mol/m³ = mmol/L"), 6)

        Enter(c, "tcMain", 2, "numm1", "1", "cbm1dim", 2, "numrho1", "1")
        Assert.Equal(1.0, Res(c, "V", "L"), 9)
        Assert.Equal(1000.0, Res(c, "V", "mL"), 6)

        Enter(c, "tcMain", 3, "numV2", "1", "cbV2dim", 2, "numRho2", "0.997")
        Assert.Equal(997.0, Res(c, "m", "g"), 6)
    End Sub

    <Fact>
    Public Sub PotentialScales_ProportionalAndAntiproportional()
        Dim c As New ScaleComponent
        Enter(c, "numVoltScale1", "0", "numVoltScale2", "0.2", "numPotentialAsked", "0.5")
        Assert.Equal(0.7, Res(c, "E", "V"), 9)
        Enter(c, "numPotentialAsked", "0.7", "cbPotentialAskedScale", 1)
        Assert.Equal(0.5, Res(c, "E", "V"), 9)
        Enter(c, "numPotentialAsked", "0.5", "cbPotentialAskedScale", 0, "cbScaling", 1)
        Assert.Equal(-0.3, Res(c, "E", "V"), 9)
    End Sub

    <Fact>
    Public Sub RelativePermittivity_FromCellConstantAndCapacitance()
        Dim c As New RelativePermittivityComponent
        Enter(c, "tcCellConstantCond", 1, "numArea", "1", "numThickness", "1", "numCapacitance", "1", "cbResiDim", 4) ' cbCapaDim is named "cbResiDim"
        Assert.Equal(10.0, Res(c, "K", "1/m"), 9)
        Assert.Equal(1.1294, Res(c, "Eps_r", ""), 4)
        Enter(c, "cbThicknessDim", 1)
        Assert.Equal(11.294, Res(c, "Eps_r", ""), 3)
    End Sub

    <Fact>
    Public Sub About_FillsYearAndVersion()
        Dim c As New AboutComponent
        Dim text = Ctl(Of Label)(c, "Label51").Text
        Assert.Contains("v1.0.0.0", text)
        Assert.Contains(DateTime.Now.Year.ToString, text)
        Assert.Empty(c.GetResults())
    End Sub

    <Fact>
    Public Sub InvalidEntry_ShowsInvalidAndGivesNoNewResult()
        Dim c As New ConductivityComponent
        Enter(c, "numResistance", "2")
        Dim box = Ctl(Of TextBox)(c, "numResistance")
        Dim valid = box.ForeColor
        Enter(c, "numResistance", "abc")
        Assert.Equal(Color.Red, box.ForeColor)
        Assert.NotEqual(valid, box.ForeColor)
        Assert.Equal(0.5, Res(c, "σ", "S/cm"), 9)
    End Sub

    <Fact>
    Public Sub Restore_TakesUnitsWithEqualSignsAndSkipsBadStrings()
        Dim conc As New ConcentrationComponent
        Enter(conc, "cbcdim", 1, "tcMain", 3, "cbV2dim", 2)
        conc.SetFromPersistString("cbcdim=mol/m³ = mmol/L,cbV2dim=mL=cm³")
        Assert.Equal(0, Ctl(Of ComboBox)(conc, "cbcdim").SelectedIndex)
        Assert.Equal(0, Ctl(Of ComboBox)(conc, "cbV2dim").SelectedIndex)

        Dim brug As New BrugComponent
        brug.SetFromPersistString("PARALLEL,mF*s^(α-1)")
        Assert.True(Ctl(Of RadioButton)(brug, "rbSerial").Checked)

        Dim cond As New ConductivityComponent
        cond.SetFromPersistString("cbCellConstDim=1/mm,cbCellConstDim=1/m")
        Assert.Equal(2, Ctl(Of ComboBox)(cond, "cbCellConstDim").SelectedIndex)
    End Sub

    <Fact>
    Public Sub MainForm_KeepsTopmostAndUnitsAcrossARestart()
        Dim first As New NewMainForm
        Dim page = Function(f As Form, i As Integer) CType(Ctl(Of TabControl)(f, "TabControl1").TabPages(i).Tag, Control)
        Enter(page(first, 0), "numCellConstStandCondu", "1413", "cbCellConstStandCondu", 2, "numResistance", "5")
        Ctl(Of RadioButton)(page(first, 2), "rbParallel").Checked = True
        Enter(page(first, 2), "cbQ1dim", 2)
        Enter(page(first, 3), "cbcdim", 1)
        Ctl(Of CheckBox)(first, "cbAlwaysOnTop").Checked = True
        Assert.True(first.TopMost)
        first.Dispose()

        Dim second As New NewMainForm
        Assert.True(second.TopMost)
        Assert.Equal("1413", Ctl(Of TextBox)(page(second, 0), "numCellConstStandCondu").Text)
        Assert.Equal(2, Ctl(Of ComboBox)(page(second, 0), "cbCellConstStandCondu").SelectedIndex)
        Assert.Equal("1", Ctl(Of TextBox)(page(second, 0), "numResistance").Text)
        Assert.True(Ctl(Of RadioButton)(page(second, 2), "rbParallel").Checked)
        Assert.Equal(2, Ctl(Of ComboBox)(page(second, 2), "cbQ1dim").SelectedIndex)
        Assert.Equal(1, Ctl(Of ComboBox)(page(second, 3), "cbcdim").SelectedIndex)
        Ctl(Of CheckBox)(second, "cbAlwaysOnTop").Checked = False
        second.Dispose()
    End Sub
End Class
