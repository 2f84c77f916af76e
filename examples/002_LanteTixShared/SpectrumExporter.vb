' The host's exporter for 002's export dialog: frequency, Z' and Z'' of each shown spectrum, side by
' side in one text, or one file per spectrum. The column formulas (V = the value) apply to every
' spectrum.
Imports LanteTix_SDK.Common
Imports LanteTix_Shared
Imports quasaNia.FileHandling.TabbedExporter

Public Class SpectrumExporter
    Inherits ExporterBase

    Public Overrides ReadOnly Property Name As String = "Spectra"
    Public Overrides ReadOnly Property Description As String = "Frequency, Z' and Z'' of each spectrum"
    Public Overrides ReadOnly Property IsUsableFromInterface As Boolean = True
    Public Overrides ReadOnly Property SortIndex As Integer = 0
    Public Overrides ReadOnly Property SupportsMultiFileExport As Boolean = True

    Public Overrides Function Contents(data As Object) As ContentCollection
        Return New ContentCollection From {New Content("f / Hz", ContentType.Numeric),
                                           New Content("Z' / Ohm", ContentType.Numeric),
                                           New Content("Z'' / Ohm", ContentType.Numeric)}
    End Function

    Public Overrides Function GetHeader(data As Object) As List(Of String)
        Return New List(Of String)
    End Function

    Public Overrides Function GetColumns(data As Object, contents As ContentCollection) As List(Of Column)
        Return GetColumnsMultiFile(data, contents).SelectMany(Function(c) c).ToList
    End Function

    ' Data is the window's list of spectra; each gets its three columns, headed by name and number.
    Public Overrides Function GetColumnsMultiFile(data As Object, contents As ContentCollection) As List(Of List(Of Column))
        Dim parser As New MathParserNet.Parser
        Return DirectCast(data, List(Of ImpedanceSpectrum)).Select(
            Function(s, n)
                Dim points = Enumerable.Range(0, s.Data.Count).Select(Function(i) s.Data(i).Impedance).ToList
                Dim res As New List(Of Column)
                AddCalculatedColumn(points.Select(Function(p) p.Frequency), {"f / Hz", $"#{n + 1}"}, parser, contents("f / Hz"), res)
                AddCalculatedColumn(points.Select(Function(p) p.Real), {"Z' / Ohm", $"#{n + 1}"}, parser, contents("Z' / Ohm"), res)
                AddCalculatedColumn(points.Select(Function(p) p.Imaginary), {"Z'' / Ohm", $"#{n + 1}"}, parser, contents("Z'' / Ohm"), res)
                Return res
            End Function).ToList
    End Function
End Class
