Imports System.IO
Imports System.Text
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats
Imports Xunit

' Each reader is picked and run as the host does: FileFormatToolProvider.GetCorrectTool on the
' file's bytes, then GetData on the same bytes.
Public Class FileFormatTests

    Private Shared ReadOnly Provider As New FileFormatToolProvider

    Private Shared Function Read(data As Byte(), expectedTool As String) As FileFormatResult
        Dim tool = Provider.GetCorrectTool(data)
        Assert.Equal(expectedTool, tool.Name)
        Return tool.GetData(data)
    End Function

    Private Shared Function Read(text As String, expectedTool As String) As FileFormatResult
        Return Read(Encoding.UTF8.GetBytes(text), expectedTool)
    End Function

    Private Shared Function DataFile(name As String) As Byte()
        Return File.ReadAllBytes(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Data", name))
    End Function

    ' f, Z', Z'' of each point, sorted by frequency.
    Private Shared Sub AssertPoints(expected As Double(,), actual As IEnumerable(Of EISValue))
        Dim pts = actual.OrderBy(Function(p) p.Frequency).ToList
        Assert.Equal(expected.GetLength(0), pts.Count)
        For i = 0 To pts.Count - 1
            Assert.Equal(expected(i, 0), pts(i).Frequency, 9)
            Assert.Equal(expected(i, 1), pts(i).Real, 9)
            Assert.Equal(expected(i, 2), pts(i).Imaginary, 9)
        Next
    End Sub

    Private Shared Sub AssertSpectrum(expected As Double(,), s As ImpedanceSpectrum)
        AssertPoints(expected, Enumerable.Range(0, s.Data.Count).Select(Function(i) s.Data(i).Impedance))
    End Sub

    <Fact>
    Public Sub UnknownTextUsesHeaderRolesAndAveragesMetadata()
        Dim r = Read("Export" & vbLf & "Frequency (Hz)" & vbTab & "Z' (Ohm)" & vbTab & "-Z'' (Ohm)" & vbTab & "Temperature" & vbLf &
                     "1000" & vbTab & "10.5" & vbTab & "1.5" & vbTab & "25" & vbLf & "100" & vbTab & "11.5" & vbTab & "2.5" & vbTab & "27" & vbLf, "UnknownFile")
        AssertSpectrum({{100, 11.5, -2.5}, {1000, 10.5, -1.5}}, r.Spectra.Single)
        Assert.Equal(26, r.Spectra(0).Metadata.First(Function(m) m.Name = "Temperature").Value, 9)
    End Sub

    <Fact>
    Public Sub UnknownTextWithoutHeaderReadsFrequencyRealImaginary()
        Dim r = Read("1000;10,5;-1,5" & vbLf & "100;11,5;-2,5" & vbLf, "UnknownFile")
        AssertSpectrum({{100, 11.5, -2.5}, {1000, 10.5, -1.5}}, r.Spectra.Single)
    End Sub

    <Fact>
    Public Sub UnknownTextReadsComplexColumnsAndPermittivityAsEpsOnly()
        Dim z = Read("Freq" & vbTab & "Z'+Z''i" & vbLf & "1000" & vbTab & "3+i4" & vbLf & "100" & vbTab & "5-2i" & vbLf, "UnknownFile")
        AssertSpectrum({{100, 5, -2}, {1000, 3, 4}}, z.Spectra.Single)
        Dim eps = Read("Freq" & vbTab & "eps'" & vbTab & "eps''" & vbLf & "1" & vbTab & "2" & vbTab & "0" & vbLf, "UnknownFile")
        Assert.True(eps.Spectra.Single.IsEpsOnlySpectrum)
        ' Z = 1 / (i ω ε) with ω = 2π.
        AssertSpectrum({{1, 0, -1 / (4 * Math.PI)}}, eps.Spectra(0))
    End Sub

    <Fact>
    Public Sub BiologicAsciiGivesRawSetWithAcVoltage()
        Dim r = Read(String.Join(vbCrLf, "EC-Lab ASCII FILE", "Nb header lines : 4", "Va (mV) 10",
                                 "freq/Hz" & vbTab & "Re(Z)/Ohm" & vbTab & "-Im(Z)/Ohm", "1000" & vbTab & "10" & vbTab & "1", "100" & vbTab & "12" & vbTab & "3", ""), "BiologicExport")
        Dim raw = r.RawData.Single(Function(d) d.Datapoints.Count > 0)
        AssertPoints({{100, 12, -3}, {1000, 10, -1}}, raw.Datapoints.Select(Function(p) p.Datapoint.Impedance))
        Assert.Equal(0.01, raw.Datapoints(0).Metadata.First(Function(m) m.Name = "ACVoltage").Value, 9)
    End Sub

    <Fact>
    Public Sub NovaExportReadsBlocksWithMetadata()
        Dim r = Read(String.Join(vbLf, "Nova LanteTix Export", "BEGINMETADATA", "DC Voltage=0.5", "ENDMETADATA", "BEGINDATA",
                                 "1000" & vbTab & "10" & vbTab & "-1", "100" & vbTab & "12" & vbTab & "-3", "ENDDATA"), "NovaLanteTixExport")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(0.5, r.Spectra(0).Metadata.First(Function(m) m.Name = "DCVoltage").Value, 9)
    End Sub

    <Fact>
    Public Sub VersaStudioAsciiNegatesImaginaryPart()
        Dim r = Read("Frequency (Hz)" & vbTab & "Zre (ohms)" & vbTab & "Zim (ohms)" & vbLf & "1000" & vbTab & "10" & vbTab & "-1" & vbLf, "VersaStudioAscii")
        AssertSpectrum({{1000, 10, 1}}, r.Spectra.Single)
    End Sub

    <Fact>
    Public Sub CmwtecLinesBecomeSpectraInOhm()
        Dim r = Read(";Number;Batt ID;TE;FQ1;R1;X1;FQ2;R2;X2;FQ3;R3;X3" & vbLf & "TestSetupData-->;x" & vbLf &
                     "ProfileData A-->;7;B1;25;1000;10;-1;100;12;-3;10;15;-5" & vbLf, "CMWTEC-CSV")
        AssertSpectrum({{10, 0.015, -0.005}, {100, 0.012, -0.003}, {1000, 0.01, -0.001}}, r.Spectra.Single)
        Assert.Equal(7, r.Spectra(0).Metadata.First(Function(m) m.Name = "Test Number").Value)
    End Sub

    <Fact>
    Public Sub MuStatCurveReadsTimePotentialAndCurrent()
        Dim r = Read("<?xml version=""1.0""?><root><file device=""d"" type=""t"" version=""1""/><title>T</title><FitId>0</FitId><curves><curve>" &
                     "<name>c</name><title>t</title><channel>1</channel><group>g</group><TypeEISCurve>NYQUIST</TypeEISCurve><points>" &
                     "<time>1000,100</time><potential>10,12</potential><i1>1,3</i1><i2>0,0</i2><ecl>0,0</ecl><overload>0,0</overload>" &
                     "</points><technic id=""EISP""/></curve></curves></root>", "MuStatiMultiX")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
    End Sub

    <Fact>
    Public Sub PSessionReadsEisListAndCellConnection()
        Dim r = Read("{""type"":""PalmSens.DataFiles.SessionFile"",""measurements"":[{""eisdatalist"":[{""title"":""SE vs SE2: a"",""dataset"":{""values"":[" &
                     "{""description"":""Frequency"",""datavalues"":[{""v"":1000},{""v"":100}]},{""description"":""ZRe"",""datavalues"":[{""v"":10},{""v"":12}]}," &
                     "{""description"":""ZIm"",""datavalues"":[{""v"":1},{""v"":3}]}]}}]}]}", "Palmsens psession")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(2, r.Spectra(0).Metadata.First(Function(m) m.Name = "CellConnection").Value)
    End Sub

    <Fact>
    Public Sub KeysightMatJoinsVariablesByKey()
        ' var_Zre is stored as a compressed element.
        Dim r = Read(DataFile("keysight.mat"), "KeysightMatReport")
        AssertSpectrum({{10, 15, -5}, {100, 11, -2}, {1000, 10, -1}}, r.Spectra.Single)
    End Sub

    <Fact>
    Public Sub BatixtMatReadsNyquistVoltageAndSource()
        Dim r = Read(DataFile("batixt.mat"), "BatixtABMatFiles")
        AssertSpectrum({{10, 12, -3}, {100, 11, -2}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(3.7, r.Spectra(0).Metadata.First(Function(m) m.Name = "DCVoltage").Value, 9)
        Assert.Equal("Cell1", r.Spectra(0).Datasource)
    End Sub

    <Fact>
    Public Sub IntelloReadsSqliteTableAndSkipsTextRows()
        Dim r = Read(DataFile("intello.irf"), "BRILATO_Intello_IRF")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.First(Function(s) s.Metadata.First(Function(m) m.Name = "CellConnection").Value = 1))
    End Sub

    Private Shared Function Tabbed(ParamArray lines As String()) As String
        Return String.Join(vbCrLf, lines.Select(Function(l) l.Replace("|", vbTab))) & vbCrLf
    End Function

    <Fact>
    Public Sub GamryReadsZCurveAndVoltages()
        Dim r = Read(Tabbed("EXPLAIN", "VDC|POTEN|0.5|T|DC &Voltage (V)", "VAC|QUANT|10|AC Voltage (mV rms)", "ZCURVE|TABLE",
                            "|Pt|Freq|Zreal|Zimag", "|#|Hz|ohm|ohm", "|0|1000|10|-1", "|1|100|12|-3"), "GamryDTA")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(0.01, r.Spectra(0).Metadata.First(Function(m) m.Name = "ACVoltage").Value, 9)
    End Sub

    <Fact>
    Public Sub ZPlotReadsColumnsAndAveragesBias()
        Dim r = Read("ZPLOT2 ASCII" & vbCrLf & "Freq(Hz) Ampl Bias Time(Sec) Z'(a) Z''(b)" & vbCrLf & "End Comments" & vbCrLf &
                     "1000 0.01 0.4 1 10 -1" & vbCrLf & "100 0.01 0.6 2 12 -3" & vbCrLf, "ZPlotZ")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(0.5, r.Spectra(0).Metadata.First(Function(m) m.Name = "DCVoltage").Value, 9)
    End Sub

    <Fact>
    Public Sub CircuitSimulator3ConvertsEachTripleToImpedance()
        Dim r = Read(Tabbed("Circuit Simulator 3 Export", "Model", "Frequency / Hz|Z' / Ohm|Z'' / Ohm|Frequency / Hz|C' / F|C'' / F",
                            "1000|10|-1|1|0.001|0", "100|12|-3|||"), "CircuitSimExport3")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra(0))
        AssertSpectrum({{1, 0, -1 / (2 * Math.PI * 0.001)}}, r.Spectra(1))
    End Sub

    <Fact>
    Public Sub DigatronReadsMilliohms()
        Dim r = Read("Step;ActFreq;Zreal1;Zimg1" & vbCrLf & "1;1000;10;-1" & vbCrLf & "2;100;12;-3" & vbCrLf, "DigatronCSV")
        AssertPoints({{100, 0.012, -0.003}, {1000, 0.01, -0.001}}, r.RawData.Single.Datapoints.Select(Function(p) p.Datapoint.Impedance))
    End Sub

    <Fact>
    Public Sub NovocontrolPermittivityWithoutCellIsFlippedAndEpsOnly()
        Dim r = Read(Tabbed("a,b,c", "Sample", "Fixed value(s)  Temp.  x=25", "Freq. [Hz]|Eps'|Eps''", "1|2|1"), "NovocontrolExport")
        Dim raw = r.RawData.Single
        Assert.True(raw.IsEpsOnlySpectrum)
        ' ε = 2 - 1i, Z = 1 / (i ω ε) with ω = 2π.
        AssertPoints({{1, 1 / (10 * Math.PI), -2 / (10 * Math.PI)}}, raw.Datapoints.Select(Function(p) p.Datapoint.Impedance))
    End Sub

    <Fact>
    Public Sub MtLabReadsDataSectionsInTheGivenFieldOrder()
        Dim r = Read(String.Join(vbCrLf, "[General_Settings]", "Program=MT-Lab V1.2", "Freq - ReZ - ImZ - Temp=1", "SignalAmplitudeAC=0.01",
                                 "[Data_1]", "P1=1000;10;-1;25", "P2=100;12;-3;27", ""), "BiologicMTLab")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(26, r.Spectra(0).Metadata.First(Function(m) m.Name = "Temperature").Value, 9)
    End Sub

    <Fact>
    Public Sub ZViewReadsCommaRowsAndQuotedMetadata()
        Dim r = Read(Tabbed("""ZPlotW Data File: Version 2""", """Temp: 25""", """  Freq(Hz)  Ampl  Bias  Time(Sec)  Z'(a)  Z''(b)  """,
                            "1000,0.01,0.5,1,10,-1", "100,0.01,0.5,2,12,-3"), "ZViewZ")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra.Single)
        Assert.Equal(25, r.Spectra(0).Metadata.First(Function(m) m.Name = "Temp").Value)
    End Sub

    <Fact>
    Public Sub OrigalysUsesHeaderLettersAsColumnsAndFlips()
        Dim r = Read(Tabbed("Origalys", "FYX", "Pot. Dynamic EIS (Impedance)", "25", "1", "1", "x", "x", "2", "1000|10|1", "100|12|3"), "OrigalysCRV")
        AssertPoints({{100, 12, -3}, {1000, 10, -1}}, r.RawData.Single.Datapoints.Select(Function(p) p.Datapoint.Impedance))
    End Sub

    <Fact>
    Public Sub ZahnerIsmReadsBigEndianArraysAndInfoStrings()
        Dim ms As New MemoryStream
        Dim write = Sub(b As Byte()) ms.Write(b, 0, b.Length)
        Dim bigEndian = Function(b As Byte()) b.Reverse.ToArray
        write(BitConverter.GetBytes(&HFFFFFFFF0000L))
        write(bigEndian(BitConverter.GetBytes(1)))
        ' f, |Z|, phase (rad), one more array, then one Int16 per point.
        For Each v In {1000.0, 100, 10, 10, 0, -Math.PI / 4, 0, 0}
            write(bigEndian(BitConverter.GetBytes(v)))
        Next
        write(New Byte(3) {})
        ' Twelve strings with swapped letter case: 2 = DC voltage, 3 = current, 4 = temperature.
        For Each t In {"", "", "0.5 v", "0.001 a", "25 +-0.1", "", "", "", "", "", "", ""}
            write(bigEndian(BitConverter.GetBytes(CShort(t.Length))))
            write(Encoding.ASCII.GetBytes(t))
        Next
        Dim raw = Read(ms.ToArray, "ZahnerISM").RawData.Single
        AssertPoints({{100, 10 / Math.Sqrt(2), -10 / Math.Sqrt(2)}, {1000, 10, 0}}, raw.Datapoints.Select(Function(p) p.Datapoint.Impedance))
        Assert.Equal(0.5, raw.Datapoints(0).Metadata.First(Function(m) m.Name = "DCVoltage").Value, 9)
        Assert.Equal(25, raw.Datapoints(0).Metadata.First(Function(m) m.Name = "Temperature").Value, 9)
    End Sub

End Class
