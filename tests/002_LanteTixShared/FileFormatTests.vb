Imports System.IO
Imports System.Text
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats
Imports EcoChemie.Autolab
Imports EcoChemie.Shared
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
    Private Shared Sub AssertPoints(expected As Double(,), actual As IEnumerable(Of EISValue), Optional digits As Integer = 9)
        Dim pts = actual.OrderBy(Function(p) p.Frequency).ToList
        Assert.Equal(expected.GetLength(0), pts.Count)
        For i = 0 To pts.Count - 1
            Assert.Equal(expected(i, 0), pts(i).Frequency, digits)
            Assert.Equal(expected(i, 1), pts(i).Real, digits)
            Assert.Equal(expected(i, 2), pts(i).Imaginary, digits)
        Next
    End Sub

    Private Shared Sub AssertSpectrum(expected As Double(,), s As ImpedanceSpectrum, Optional digits As Integer = 9)
        AssertPoints(expected, Enumerable.Range(0, s.Data.Count).Select(Function(i) s.Data(i).Impedance), digits)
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
        ' The frequency may come after other columns; the empty last line is skipped.
        Dim later = Read(String.Join(vbCrLf, "EC-Lab ASCII FILE", "Nb header lines : 3", "Re(Z)/Ohm" & vbTab & "-Im(Z)/Ohm" & vbTab & "freq/Hz",
                                     "10" & vbTab & "1" & vbTab & "1000", ""), "BiologicExport")
        AssertPoints({{1000, 10, -1}}, later.RawData.Single.Datapoints.Select(Function(p) p.Datapoint.Impedance))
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
        ' A measurement without an eisdatalist is read from its EIS dataset.
        Dim plain = "{""type"":""PalmSens.DataFiles.SessionFile"",""measurements"":[{""dataset"":{""type"":""PalmSens.Data.DataSetEIS"",""values"":[" &
                    "{""description"":""Frequency"",""datavalues"":[{""v"":1000}]},{""description"":""ZRe"",""datavalues"":[{""v"":10}]}," &
                    "{""description"":""ZIm"",""datavalues"":[{""v"":1}]}]}}]}"
        AssertSpectrum({{1000, 10, -1}}, Read(plain, "Palmsens psession").Spectra.Single)
        ' The same file saved as big-endian UTF-16 is recognised.
        Dim be = Encoding.BigEndianUnicode
        AssertSpectrum({{1000, 10, -1}}, Read(be.GetPreamble.Concat(be.GetBytes(plain)).ToArray, "Palmsens psession").Spectra.Single)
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
        ' A second block right after the last row of the first adds its points too.
        Dim two = Read(Tabbed("ZCURVE|TABLE", "|Pt|Freq|Zreal|Zimag", "|#|Hz|ohm|ohm", "|0|1000|10|-1",
                              "ZCURVE|TABLE", "|Pt|Freq|Zreal|Zimag", "|#|Hz|ohm|ohm", "|0|10|15|-5"), "GamryDTA")
        AssertSpectrum({{10, 15, -5}, {1000, 10, -1}}, two.Spectra.Single)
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
        ' LF line ends give the same point.
        Dim lf = Read(Tabbed("a,b,c", "Sample", "Fixed value(s)  Temp.  x=25", "Freq. [Hz]|Eps'|Eps''", "1|2|1").Replace(vbCrLf, vbLf), "NovocontrolExport")
        AssertPoints({{1, 1 / (10 * Math.PI), -2 / (10 * Math.PI)}}, lf.RawData.Single.Datapoints.Select(Function(p) p.Datapoint.Impedance))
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
        ' LF line ends give the same points.
        Dim lf = Read(Tabbed("""ZPlotW Data File: Version 2""", """  Freq(Hz)  Ampl  Bias  Time(Sec)  Z'(a)  Z''(b)  """,
                             "1000,0.01,0.5,1,10,-1", "100,0.01,0.5,2,12,-3").Replace(vbCrLf, vbLf), "ZViewZ")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, lf.Spectra.Single)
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

    <Fact>
    Public Sub HcDllReadsOneSpectrumPerTemperatureWithTheCellConstant()
        Dim r = Read(Tabbed("hcDLL Automatized Conductivity Measurement", "#Cell Constant", "Value [1/cm]: 0.5", "#Sample Measurement", "Fit Overview", "",
                            "Mean Sample Temperature [K]", "Data Point Count", "", "x", "x", "298|2", "303|1", "", "Measurement Overview", "",
                            "measured Frequency", "measured Impedance, real part", "measured Impedance, imaginary part", "", "Measurement ID 0",
                            "1000|10|1", "100|12|3", "-", "10|20|5"), "hcDLL")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra(0))
        AssertSpectrum({{10, 20, -5}}, r.Spectra(1))
        Assert.Equal(303, r.Spectra(1).Metadata.First(Function(m) m.Name = "Temperature").Value)
        Assert.Equal(0.5, r.Spectra(1).Metadata.First(Function(m) m.Name = "Thickness").Value)
        ' LF line ends give the same spectra.
        Dim lf = Read(Tabbed("hcDLL Automatized Conductivity Measurement", "#Sample Measurement", "Fit Overview", "",
                             "Mean Sample Temperature [K]", "Data Point Count", "", "x", "x", "298|2", "303|1", "", "Measurement Overview", "",
                             "measured Frequency", "measured Impedance, real part", "measured Impedance, imaginary part", "", "Measurement ID 0",
                             "1000|10|1", "100|12|3", "-", "10|20|5").Replace(vbCrLf, vbLf), "hcDLL")
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, lf.Spectra(0))
        AssertSpectrum({{10, 20, -5}}, lf.Spectra(1))
    End Sub

    <Fact>
    Public Sub CircuitSimulator2ReadsEveryTripleIntoOneRawSet()
        Dim raw = Read(Tabbed("LanteTix Circuit Simulation Export", "Model", "Frequency / Hz|Z'|Z''|Frequency / Hz|Y'|Y''",
                              "1000|10|-1|1|0.1|0", "100|12|-3|10|0.05|0"), "CircuitSimExport2").RawData.Single
        Assert.Equal(2, raw.NoDatapointsPerSpectrum)
        AssertPoints({{1, 10, 0}, {10, 20, 0}, {100, 12, -3}, {1000, 10, -1}}, raw.Datapoints.Select(Function(p) p.Datapoint.Impedance))
    End Sub

    ' A Novocontrol binary file: signature, constants at offsets shifted by s, the value list of
    ' each variable at 166 + t (here one: the frequencies 1 and 10 Hz, tag 1), then what tail writes.
    Private Shared Function Novocontrol(signature As String, version As Byte(), s As Integer, t As Integer, tail As Action(Of BinaryWriter)) As Byte()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        w.Write(Encoding.ASCII.GetBytes(signature)) : w.Write(version)
        w.Seek(40 + s, SeekOrigin.Begin) : w.Write(0.01F)
        w.Seek(106 + s, SeekOrigin.Begin) : w.Write(2.0F) : w.Write(0.1F)
        w.Seek(122 + s, SeekOrigin.Begin) : w.Write(0.5F)
        w.Seek(146 + s, SeekOrigin.Begin) : w.Write(1S)
        w.Seek(166 + t, SeekOrigin.Begin) : w.Write(2) : w.Write(0) : w.Write(1.0F) : w.Write(10.0F) : w.Write(0S)
        tail(w)
        ' Matrix rows {Cp, Rp}.
        w.Write(0.0F) : w.Write(10.0F) : w.Write(CSng(1 / (200 * Math.PI))) : w.Write(10.0F)
        Return ms.ToArray
    End Function

    <Fact>
    Public Sub NovocontrolBinaryFilesGiveParallelRcPointsAndCellMetadata()
        Dim eps = Novocontrol("NOVOCONTROL DK-RESULTS", {&H91, 9}, 0, 0, Sub(w)
                                                                               w.Seek(292, SeekOrigin.Begin) : w.Write(0)
                                                                               w.Seek(329, SeekOrigin.Begin) : w.Write(2) : w.Write(2) : w.Write(0L)
                                                                           End Sub)
        Dim dcd = Novocontrol("NOVOCONTROL DC-RESULTS", {&HDE, 2}, 10, 12, Sub(w)
                                                                               w.Seek(326, SeekOrigin.Begin) : w.Write(386S) : w.Write(2) : w.Write(2)
                                                                               w.Write(397S) : w.Write(0) : w.Write(0S)
                                                                           End Sub)
        For Each file In {(eps, "NovocontrolEPS"), (dcd, "NovocontrolDCD")}
            Dim raw = Read(file.Item1, file.Item2).RawData.Single
            ' Z = 1 / (1/Rp + iωCp): 10 Ω at 1 Hz, 10 / (1 + i) at 10 Hz.
            AssertPoints({{1, 10, 0}, {10, 5, -5}}, raw.Datapoints.Select(Function(p) p.Datapoint.Impedance), 5)
            Assert.Equal(2, raw.NoDatapointsPerSpectrum)
            ' Diameter 2 gives the area π.
            Assert.Equal(Math.PI, raw.Datapoints(1).Metadata.First(Function(m) m.Name = "Area").Value, 5)
            Assert.Equal(0.5, raw.Datapoints(1).Metadata.First(Function(m) m.Name = "DCVoltage").Value, 5)
        Next
    End Sub

    <Fact>
    Public Sub BiologicMprSkipsOtherModulesAndSplitsTheDataByCycle()
        Dim ms As New MemoryStream
        Dim w As New BinaryWriter(ms)
        Dim text = Sub(t As String) w.Write(Encoding.ASCII.GetBytes(t))
        text("BIO-LOGIC MODULAR FILE" & ChrW(&H1A) & New String(" "c, 25)) : w.Write(0)
        ' A settings module, skipped by its length, then a version 0 data module: point count,
        ' column count, tags (f, Re Z, -Im Z, Ewe as floats, cycle, <I> in mA as doubles), points at 100.
        text("MODULE" & "VMP set".PadRight(35)) : w.Write(4) : w.Write(0) : text("01/01/20") : w.Write(0)
        text("MODULE" & "VMP data".PadRight(35)) : w.Write(100 + 5 * 32) : w.Write(0) : text("01/01/20")
        w.Write(5) : w.Write(CByte(6)) : w.Write(New Byte() {32, 37, 38, 6, 24, 11}) : w.Write(New Byte(88) {})
        ' The first point has f = 0 and is dropped.
        For Each p In {({0.0, 0, 0, 0, 1}), ({1000.0, 10, 1, 0.4, 1}), ({100.0, 12, 3, 0.6, 1}), ({1000.0, 20, 2, 0.5, 2}), ({100.0, 22, 4, 0.5, 2})}
            For k = 0 To 3 : w.Write(CSng(p(k))) : Next
            w.Write(p(4)) : w.Write(1.0)
        Next
        Dim r = Read(ms.ToArray, "BiologicMPR Universal")
        Assert.Equal(2, r.Spectra.Count)
        AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, r.Spectra(0))
        AssertSpectrum({{100, 22, -4}, {1000, 20, -2}}, r.Spectra(1))
        Assert.Equal(0.5, r.Spectra(0).Metadata.First(Function(m) m.Name = "DCVoltage").Value, 6)
        Assert.Equal(0.001, r.Spectra(0).Metadata.First(Function(m) m.Name = "Current").Value, 9)
    End Sub

    <Fact>
    Public Sub NovaNoxReadsThroughNoxLoaderElseScansTheBytes()
        Dim meas As New FIAMeasurement With {.Name = "FIA", .Frequency = New List(Of Double) From {1000, 100},
            .H_Real = New List(Of Double) From {10, 12}, .H_Imaginary = New List(Of Double) From {1, 3}}
        Dim proc As New ProcedureDescription With {.ExecCommand = New FIAMeasurement With {.Name = "Main",
            .Commands = {New FIAMeasurement With {.Name = "FIAMeasPotentiostatic", .Commands = {meas}}}}}
        Dim ms As New MemoryStream
        Call New Runtime.Serialization.Formatters.Binary.BinaryFormatter().Serialize(ms, proc)
        Dim dir = Environment.CurrentDirectory
        ' NoxLoader.dll is looked for in the current folder.
        Environment.CurrentDirectory = AppDomain.CurrentDomain.BaseDirectory
        Try
            AssertSpectrum({{100, 12, -3}, {1000, 10, -1}}, Read(ms.ToArray, "NovaNox").Spectra.Single)
            ' NoxLoader fails on this one; the byte scan finds n, the indices 1..n and three blocks of
            ' 10-byte records, each after 08 06: f, Z' and -Z''.
            Dim scan As New MemoryStream
            Dim w As New BinaryWriter(scan)
            w.Write(Encoding.ASCII.GetBytes("EcoChemie.Shared.ProcedureDescription")) : w.Write(3) : w.Write(CByte(0))
            For Each v In {1.0, 2, 3} : w.Write(v) : Next
            For Each block In {({1000.0, 100, 10}), ({10.0, 12, 15}), ({1.0, 3, 5})}
                w.Write(New Byte() {8, 6})
                For Each v In block : w.Write(v) : w.Write(0S) : Next
            Next
            Dim raw = Read(scan.ToArray, "NovaNox").RawData.Single
            AssertPoints({{10, 15, -5}, {100, 12, -3}, {1000, 10, -1}}, raw.Datapoints.Select(Function(p) p.Datapoint.Impedance))
            ' Spectra A, B, B, A: each is kept once.
            Dim twice As New MemoryStream
            Dim w2 As New BinaryWriter(twice)
            w2.Write(Encoding.ASCII.GetBytes("EcoChemie.Shared.ProcedureDescription"))
            For Each re In {10.0, 20, 20, 10}
                w2.Write(3) : w2.Write(CByte(0))
                For Each v In {1.0, 2, 3} : w2.Write(v) : Next
                For Each block In {({1000.0, 100, 10}), ({re, re + 2, re + 5}), ({1.0, 3, 5})}
                    w2.Write(New Byte() {8, 6})
                    For Each v In block : w2.Write(v) : w2.Write(0S) : Next
                Next
            Next
            Assert.Equal(6, Read(twice.ToArray, "NovaNox").RawData.Single.Datapoints.Count)
        Finally
            Environment.CurrentDirectory = dir
        End Try
    End Sub

    <Fact>
    Public Sub IdentifyOnlyFormatsAreRecognised()
        ' VersaStudio .PAR files are recognised but give no data.
        Assert.Empty(Read("[Application]" & vbCrLf & "Name=VersaStudio" & vbCrLf, "VersaStudio").Spectra)
        Dim file = Path.GetTempFileName
        For Each rev In {17S, 20S}
            Using w As New BinaryWriter(IO.File.Create(file))
                w.Write(9S) : w.Write(rev) : w.Write("EISFILE") : w.Write(New Byte(20) {})
            End Using
            Assert.Equal(rev = 17, LanteTix_Shared.FileHandling.FileFormats.clsRelaxEISLegacy.IdentifyFile(file))
        Next
        IO.File.Delete(file)
    End Sub

End Class
