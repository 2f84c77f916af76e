Imports System.IO
Imports System.Xml.Serialization
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports Xunit

Public Class SpectrumTests

    Private Shared Function RoundTrip(Of T)(value As T) As T
        Dim s As New XmlSerializer(GetType(T))
        Using sw As New StringWriter
            s.Serialize(sw, value)
            Using sr As New StringReader(sw.ToString())
                Return DirectCast(s.Deserialize(sr), T)
            End Using
        End Using
    End Function

    Private Shared Function Points(s As IEnumerable(Of EISDatapoint)) As String
        Return String.Join(" ", s.Select(Function(p) $"{p.Impedance.Frequency:R}/{p.Impedance.Real:R}/{p.Impedance.Imaginary:R}/{p.Active}"))
    End Function

    Private Shared Function NewSpectrum() As ImpedanceSpectrum
        Dim spectrum As New ImpedanceSpectrum({1000.0, 0.1, 10.0}, {1.5, 100.25, 20.0}, {-0.5, -50.0, -1 / 3}, New Metadata(MetadataNames.TEMPERATURE, 298.15))
        spectrum.Data.Add(5.0, 7.0, -2.0, False)
        spectrum.Datasource = "cell 1"
        spectrum.Subfolder = "run"
        spectrum.IsEpsOnlySpectrum = True
        spectrum.Analysis.Model = "R-RC"
        spectrum.Analysis.LastTransferFunction = "Z"
        spectrum.Analysis.LastWeightingMode = "Prop"
        spectrum.Analysis.IsFitUpToDate = True
        spectrum.Analysis.Parameters.Add(New Fitparameter("R0", True, 1.5, 0))
        spectrum.Analysis.Parameters.Add(New Fitparameter("C1", False, 0.000001, 0.00000001, 0, 1))
        Return spectrum
    End Function

    <Fact>
    Public Sub Spectrum_IsSortedAndReadsBackEqualFromXml()
        Dim spectrum = NewSpectrum()
        Assert.Equal({0.1, 5.0, 10.0, 1000.0}, spectrum.Data.Select(Function(p) p.Impedance.Frequency))
        Assert.Equal(5.0, spectrum.Data(1).Impedance.Frequency)
        Assert.Equal({5.0}, spectrum.Data.GetPart(EISDataPart.Inactive).Select(Function(p) p.Impedance.Frequency))
        Assert.Equal(3, spectrum.Data.GetPart(EISDataPart.Active).Count)

        Dim back = RoundTrip(spectrum)
        Assert.Equal(Points(spectrum.Data), Points(back.Data))
        Assert.Equal({"cell 1", "run", "R-RC", "Z", "Prop"}, {back.Datasource, back.Subfolder, back.Analysis.Model, back.Analysis.LastTransferFunction, back.Analysis.LastWeightingMode})
        Assert.True(back.IsEpsOnlySpectrum AndAlso back.Analysis.IsFitUpToDate)
        Assert.Equal(298.15, back.Metadata(MetadataNames.TEMPERATURE))
        Dim c1 = back.Analysis.Parameters(1)
        Assert.Equal({"R0", "C1"}, back.Analysis.Parameters.Select(Function(p) p.Name))
        Assert.Equal({0.000001, 0.00000001, 0, 1}, {c1.Value, c1.Error, c1.Limits.LowerLimit, c1.Limits.UpperLimit})
        Assert.Equal(-1.0E+15, back.Analysis.Parameters(0).Limits.LowerLimit)

        ' An empty spectrum reads back empty, also into a collection that held points.
        Dim emptyBack = RoundTrip(New ImpedanceSpectrum())
        Assert.Equal(0, emptyBack.Data.Count)
    End Sub

    <Fact>
    Public Sub LegacyFittedSpectrum_KeepsActiveRangeAndAnalysis()
        ' The legacy format keeps one active range: the inactive point inside it turns active.
        Dim spectrum = NewSpectrum()
        spectrum.Data(3).Active = False
        Dim legacy = ImpedanceSpectrum_Fitted.FromImpedanceSpectrum(spectrum)
        Assert.Equal({0.1, 10.0}, {legacy.LowerFrequencyLimit, legacy.UpperFrequencyLimit})
        Dim target As New ImpedanceSpectrum
        legacy.ApplyTo(target)
        Assert.Equal("0.1/True 5/True 10/True 1000/False", String.Join(" ", target.Data.Select(Function(p) $"{p.Impedance.Frequency}/{p.Active}")))
        Assert.Equal("R-RC", target.Analysis.Model)
        Assert.Equal(2, target.Analysis.Parameters.Count)
        Assert.True(target.IsEpsOnlySpectrum)
        ' The copy is independent of the source.
        Dim copy = spectrum.Duplicate()
        copy.Analysis.Parameters(0).Value = 99
        Assert.Equal(1.5, spectrum.Analysis.Parameters(0).Value)
        Assert.Equal(Points(spectrum.Data), Points(copy.Data))
    End Sub

    <Fact>
    Public Sub FileFormatResult_RawDataOfEachSplitModeReadsBackEqual()
        Dim result As New FileFormatResult
        result.Spectra.Add(NewSpectrum())
        Dim sharedMetadata = {New Metadata(MetadataNames.DCVOLTAGE, 0.5)}
        For Each mode As SplitMode In [Enum].GetValues(GetType(SplitMode))
            Dim raw As New EISRawData({10.0, 1.0}, {1.0, 2.0}, {-1.0, -2.0}, New MetadataValueList(MetadataNames.TIME, {3.0, 4.0}))
            raw.SplitMode = mode
            raw.NoDatapointsPerSpectrum = 2
            raw.Datapoints.Add(New EISMetaDatapoint(100, 3, -3, sharedMetadata))
            raw.Datapoints.Add(New EISMetaDatapoint(New EISDatapoint(1000, 4, -4, False), New MetadataCollection, 1))
            result.RawData.Add(raw)
        Next
        ' Points given one metadata array each get their own copy of it.
        result.RawData(0).Datapoints(2).Metadata.SetOrCreate(MetadataNames.DCVOLTAGE, 0.7)
        Assert.Equal(0.5, result.RawData(1).Datapoints(2).Metadata(MetadataNames.DCVOLTAGE))

        Dim back = RoundTrip(result)
        Assert.Equal(Points(result.Spectra(0).Data), Points(back.Spectra(0).Data))
        Assert.Equal(New SplitMode() {SplitMode.Automatic, SplitMode.NumberOfPoints, SplitMode.BySplitValues}, back.RawData.Select(Function(r) r.SplitMode).ToArray())
        For i = 0 To 2
            Dim a = result.RawData(i), b = back.RawData(i)
            Assert.Equal(2, b.NoDatapointsPerSpectrum)
            ' File order is kept, not sorted by frequency.
            Assert.Equal(Points(a.Datapoints.Select(Function(p) p.Datapoint)), Points(b.Datapoints.Select(Function(p) p.Datapoint)))
            Assert.Equal({0, 0, 0, 1}, b.Datapoints.Select(Function(p) p.SplitLabel))
            Assert.Equal(a.Datapoints.Select(Function(p) String.Join(",", p.Metadata.Select(Function(m) $"{m.Name}={m.Value}"))),
                         b.Datapoints.Select(Function(p) String.Join(",", p.Metadata.Select(Function(m) $"{m.Name}={m.Value}"))))
        Next
        Assert.Equal("Time=4", String.Join(",", back.RawData(2).Datapoints(1).Metadata.Select(Function(m) $"{m.Name}={m.Value}")))
    End Sub

End Class
