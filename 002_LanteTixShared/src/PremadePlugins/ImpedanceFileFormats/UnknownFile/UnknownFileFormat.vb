Imports System.IO
Imports System.Text.RegularExpressions
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports quasaNia.GeneralTools
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats.UnknownFile.FrequencyCalculation
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation

Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile
''' <summary>
''' Generic reader for tabbed, semicolon, comma or space separated text, used when no other format
''' identifies a file. The header line above the first data row gives each column a role (the
''' names of ColumnProvider); without a usable header, three numeric columns are read as
''' frequency, Z' and Z''. The frequency and impedance calculators are chosen from the roles.
''' </summary>
Public Class UnknownFileFormat
    Inherits LanteTixPlugin_FileFormat

    Public Overrides ReadOnly Property Name As String
        Get
            Return "UnknownFile"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Reads generic text files with a column per value"
        End Get
    End Property

    ''' <summary>
    ''' Asked last, so every specific format goes first.
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return Integer.MaxValue
        End Get
    End Property

    ''' <summary>
    ''' Other names under which the columns are commonly written (lower case, without blanks and
    ''' units), for the roles of ColumnProvider and the metadata of FileContentConstants.
    ''' </summary>
    Private Shared ReadOnly Aliases As New Dictionary(Of String, String) From {
        {"freq", FileContentConstants.FreqColumn}, {"f", FileContentConstants.FreqColumn}, {"freq.", FileContentConstants.FreqColumn},
        {"omega", FileContentConstants.AngFreqColumn}, {"ω", FileContentConstants.AngFreqColumn},
        {"zre", FileContentConstants.ZRealColumn}, {"zreal", FileContentConstants.ZRealColumn}, {"re(z)", FileContentConstants.ZRealColumn},
        {"zim", FileContentConstants.ZImagColumn}, {"zimag", FileContentConstants.ZImagColumn}, {"im(z)", FileContentConstants.ZImagColumn},
        {"-zim", FileContentConstants.NegZImagColumn}, {"-zimag", FileContentConstants.NegZImagColumn}, {"-im(z)", FileContentConstants.NegZImagColumn},
        {"zabs", FileContentConstants.ZAbsColumn}, {"zmod", FileContentConstants.ZAbsColumn},
        {"eps'", FileContentConstants.EpsRealColumn}, {"eps''", FileContentConstants.EpsImagColumn},
        {"m'", FileContentConstants.ModRealColumn}, {"m''", FileContentConstants.ModImagColumn},
        {"phase", FileContentConstants.PADegreeColumn}, {"phi", FileContentConstants.PADegreeColumn}, {"phaseangle", FileContentConstants.PADegreeColumn}, {"phase(z)", FileContentConstants.PADegreeColumn},
        {"temp", FileContentConstants.TemperatureColumn}, {"ewe", FileContentConstants.DCVoltColumn}, {"bias", FileContentConstants.DCVoltColumn},
        {"ampl", FileContentConstants.ACVoltColumn}
    }

    Private Shared ReadOnly MetadataNames As String() = {
        FileContentConstants.TemperatureColumn, FileContentConstants.DCVoltColumn, FileContentConstants.ACVoltColumn,
        FileContentConstants.FreeVarColumn, FileContentConstants.FreeVar2Column, FileContentConstants.TimeColumn,
        FileContentConstants.HarmonicColumn, FileContentConstants.DCCurrentColumn, FileContentConstants.ConcentrationColumn,
        FileContentConstants.SOCColumn, FileContentConstants.SOHColumn, FileContentConstants.PressureColumn}

    Private Shared ReadOnly Separators As String() = {vbTab, ";", ","}

    ''' <summary>
    ''' The table found in a file: the separator, the role of each column (Nothing for unused ones)
    ''' and the index of the first data line.
    ''' </summary>
    Private Class Layout
        Public Separator As String
        Public Roles As String()
        Public FirstDataLine As Integer
        Public Frequency As FrequencyCalculator
        Public Impedance As ImpedanceCalculator
    End Class

    Public Overrides Function IdentifyFile(input As Stream) As Boolean
        Try
            Return FindLayout(ReadLines(input)) IsNot Nothing
        Catch
            Return False
        End Try
    End Function

    Public Overrides Function GetData(input As Stream) As FileFormatResult
        Dim res As New FileFormatResult
        Dim lines = ReadLines(input)
        Dim lay = FindLayout(lines)
        If lay Is Nothing Then
            AddLogMessage("No frequency and impedance columns found.")
            Return res
        End If

        Dim spec As New ImpedanceSpectrum
        spec.IsEpsOnlySpectrum = lay.Impedance.ResultsInEpsOnlySpectrum
        Dim sums As New Dictionary(Of String, Double)
        For i = lay.FirstDataLine To lines.Length - 1
            Dim cells = SplitLine(lines(i), lay.Separator)
            If Not IsDataRow(cells, lay) Then Continue For
            Dim freq = lay.Frequency.GetFrequency(GetInformation(cells, lay.Roles, lay.Frequency.RequiredInformation, Nothing).ToArray)
            Dim z = lay.Impedance.GetImpedance(freq, GetInformation(cells, lay.Roles, lay.Impedance.RequiredInformation, lay.Impedance).ToArray)
            spec.Data.Add(New EISDatapoint(freq, z.Real, z.Imaginary, True))
            For c = 0 To lay.Roles.Length - 1
                Dim v As Double
                If MetadataNames.Contains(lay.Roles(c)) AndAlso c < cells.Length AndAlso modGeneralTools.TryGetNumericValue(cells(c), v) Then
                    sums(lay.Roles(c)) = If(sums.ContainsKey(lay.Roles(c)), sums(lay.Roles(c)), 0.0) + v
                End If
            Next
        Next
        If spec.Data.Count = 0 Then Return res
        ' Metadata columns give the mean over the rows.
        For Each kv In sums
            spec.Metadata.SetOrCreate(kv.Key, kv.Value / spec.Data.Count)
        Next
        res.Spectra.Add(spec)
        Return res
    End Function

    Private Shared Function ReadLines(input As Stream) As String()
        input.Seek(0, SeekOrigin.Begin)
        Using sr As New StreamReader(input)
            Return sr.ReadToEnd.Split({vbCrLf, vbLf, vbCr}, StringSplitOptions.None)
        End Using
    End Function

    Private Shared Function SplitLine(line As String, separator As String) As String()
        If separator Is Nothing Then Return Regex.Split(line.Trim, "\s+")
        Return line.Split({separator}, StringSplitOptions.None).Select(Function(c) c.Trim.Trim(""""c)).ToArray
    End Function

    Private Shared Function CountNumbers(cells As String()) As Integer
        Dim v As Double
        Return cells.Where(Function(c) modGeneralTools.TryGetNumericValue(c, v)).Count
    End Function

    ''' <summary>
    ''' Finds the separator from the last non-empty line (Nothing means blanks), the first data
    ''' line and the roles from the last non-empty line above it.
    ''' </summary>
    Private Shared Function FindLayout(lines As String()) As Layout
        Dim last = lines.LastOrDefault(Function(l) l.Trim <> "")
        If last Is Nothing Then Return Nothing
        ' The separator giving the most numbers wins; on a tie the earlier one (Nothing: blanks last).
        Dim separator As String = Nothing
        Dim best = CountNumbers(SplitLine(last, Nothing))
        For Each s In Separators.Reverse
            Dim n = CountNumbers(SplitLine(last, s))
            If n >= best Then
                separator = s
                best = n
            End If
        Next
        If best = 0 Then Return Nothing
        Dim width = SplitLine(last, separator).Length

        ' The data are the block of lines of that width, each holding a number, at the file's end.
        Dim first = Array.LastIndexOf(lines, last)
        Do While first > 0
            Dim cells = SplitLine(lines(first - 1), separator)
            If cells.Length <> width OrElse CountNumbers(cells) = 0 Then Exit Do
            first -= 1
        Loop

        Dim lay As New Layout With {.Separator = separator, .FirstDataLine = first}
        Dim headerLine = lines.Take(first).LastOrDefault(Function(l) l.Trim <> "")
        If headerLine IsNot Nothing Then lay.Roles = SplitLine(headerLine, separator).Select(AddressOf GetRole).ToArray
        If lay.Roles Is Nothing OrElse Not SetCalculators(lay) Then
            ' No usable header: frequency, Z' and Z'' in the first three columns.
            If width < 3 Then Return Nothing
            lay.Roles = {FileContentConstants.FreqColumn, FileContentConstants.ZRealColumn, FileContentConstants.ZImagColumn}
            If Not SetCalculators(lay) Then Return Nothing
        End If
        If Not IsDataRow(SplitLine(lines(first), separator), lay) Then Return Nothing
        Return lay
    End Function

    Private Shared Function SetCalculators(lay As Layout) As Boolean
        Dim roles = lay.Roles.Where(Function(r) r IsNot Nothing).ToArray
        Dim hasCellConstant = roles.Contains(FileContentConstants.AreaColumn) AndAlso roles.Contains(FileContentConstants.ThicknessColumn)
        lay.Frequency = FrequencyCalculator.GetConverterFromRoles(roles)
        lay.Impedance = ImpedanceCalculator.GetConverterFromRoles(roles, hasCellConstant)
        Return lay.Frequency IsNot Nothing AndAlso lay.Impedance IsNot Nothing
    End Function

    Private Shared Function IsDataRow(cells As String(), lay As Layout) As Boolean
        Dim v As Double
        For Each r In lay.Frequency.RequiredInformation
            Dim idx = Array.IndexOf(lay.Roles, r)
            If idx >= cells.Length OrElse Not modGeneralTools.TryGetNumericValue(cells(idx), v) Then Return False
        Next
        For Each r In lay.Impedance.RequiredInformation
            Dim idx = Array.IndexOf(lay.Roles, r)
            If idx >= cells.Length OrElse Not lay.Impedance.CheckColumnOK(cells(idx)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' The values of the required roles in their order. The impedance calculator parses its own
    ''' cells, since one cell may hold several values (Zcomplex).
    ''' </summary>
    Private Shared Function GetInformation(cells As String(), roles As String(), required As String(), calc As ImpedanceCalculator) As List(Of Double)
        Dim values As New List(Of Double)
        For Each r In required
            Dim cell = cells(Array.IndexOf(roles, r))
            If calc Is Nothing Then
                values.Add(modGeneralTools.StringToDouble(cell))
            Else
                values.AddRange(calc.GetInformationFromColumn(cell))
            End If
        Next
        Return values
    End Function

    ''' <summary>
    ''' The role of a header cell: a ColumnProvider name or display name, an alias, or a metadata
    ''' name, compared in lower case without blanks, quotes and a trailing unit. Nothing if none fits.
    ''' </summary>
    Private Shared Function GetRole(header As String) As String
        Dim key = Regex.Replace(header.ToLowerInvariant, "[\s""]", "")
        Dim isRad = key.Contains("rad")
        key = Regex.Replace(key, "(\[[^\]]*\]|/[^/]*|\((hz|ohm|ohms|ω|°|deg|rad|f|s|v|mv|a|ma|°c|k|f/cm|s/cm)\))$", "")
        Dim provider As New ColumnProvider(MetadataNames.Select(Function(n) Tuple.Create(n, n)).ToList)
        Dim role As String = Nothing
        For Each c As Column In provider.DataColumns.Cast(Of Column).Concat(provider.InfoColumns)
            If key = c.Name.ToLowerInvariant OrElse key = Regex.Replace(c.DisplayName.ToLowerInvariant, "\s|/.*$", "") Then
                role = c.Name
                Exit For
            End If
        Next
        If role Is Nothing AndAlso Aliases.ContainsKey(key) Then role = Aliases(key)
        If role = FileContentConstants.PADegreeColumn AndAlso isRad Then role = FileContentConstants.PARadColumn
        Return role
    End Function

End Class
End Namespace
