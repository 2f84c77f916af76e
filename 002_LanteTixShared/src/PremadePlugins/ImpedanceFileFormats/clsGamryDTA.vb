Imports System.IO
Imports System.Text.RegularExpressions
Imports quasaNia
Imports quasaNia.GeneralTools.modGeneralTools
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats
''' <summary>
''' Supports the file format of .DTA data
''' </summary>
Public Class clsGamryDTA
    Inherits LanteTixPlugin_FileFormat

    'Identifies GamryDTA files
    Public Overrides Function IdentifyFile(input As Stream) As Boolean
        'Is this file text
        If IsASCIIText(input, 16384, 90) = False Then Return False

        'Is this a GamryDTA File?
        input.Seek(0, SeekOrigin.Begin)

        ' IsASCIIText consumed part of the stream, so reading restarts at the beginning.
        Try
            input.Seek(0, SeekOrigin.Begin)
            'Init Stream Reader and find the ZCURVE Marker.
            Using r As New StreamReader(input)
                ' Only the first ZCURVE line is checked. The line after it must contain freq,
                ' zreal and zimag, compared in lower case as substrings.
                Do Until r.EndOfStream
                    'Read next line and check if it contains ZCURVE Marker
                    If r.ReadLine.Contains("ZCURVE") Then
                        'Marker found, now checking the Names of the Columns
                        Dim names As String = LCase(r.ReadLine)
                        'Now check the Column Names.
                        If names.Contains("freq") = False Then Return False
                        If names.Contains("zreal") = False Then Return False
                        If names.Contains("zimag") = False Then Return False
                        'Marker found, file identified
                        Return True
                    End If
                Loop
            End Using
            'Marker not found
            Return False
        Catch
            ' Any read or parse exception while probing means "not this format".
            Return False
        End Try
    End Function

    ''' <summary>
    ''' All ZCURVE blocks in the file go into one spectrum. VDC and VAC lines are picked up wherever
    ''' they occur.
    ''' </summary>
    Public Overrides Function GetData(input As Stream) As FileFormatResult
        'Create result set
        Dim result As New FileFormatResult

        'Prepare impedance spectrum
        Dim spectrum As New ImpedanceSpectrum

        'Prepare reading
        input.Seek(0, SeekOrigin.Begin)

        'Read textual information
        Dim Regex1 As Regex = New Regex("^VDC\tPOTEN\t(.+)\t(T|F)\t(DC &Voltage \(V\)|A Potential \(V\))$")
        ' Both patterns expect tab-separated fields over the whole line. Group 1 holds the numeric
        ' value.
        Dim Regex2 As Regex = New Regex("^VAC\tQUANT\t(.+)\tAC &?Voltage \(mV rms\)$")
        Dim str As String
        Dim match As Match
        Dim temp1, temp2 As Double

        Dim dataReading As Boolean = False

        Dim index_freq As Integer = -1
        Dim index_zreal As Integer = -1
        Dim index_zimag As Integer = -1

        Dim index_current As Integer = -1
        Dim index_voltage As Integer = -1
        Dim index_temperature As Integer = -1

        'Create List to collect all the metadata.
        Dim currentAll As List(Of Double) = New List(Of Double)
        Dim voltageAll As List(Of Double) = New List(Of Double)
        Dim temperatureAll As List(Of Double) = New List(Of Double)

        ' non-stream kind of loop, read line by line
        Using reader As StreamReader = New StreamReader(input)
            Do Until reader.EndOfStream

                'Read current Line
                str = reader.ReadLine

                'Check if we found metadata
                'Found DC Current
                If Regex1.IsMatch(str) Then  'Matches the <VSP>
                    If TryGetNumericValue(Regex1.Match(str).Groups(1).Value, temp1) Then 'Groups(1) is the number, Groups(0) is the string from ^ to $
                        spectrum.Metadata.SetOrCreate("Vsp", temp1)
                    End If
                End If
                'Found DC Voltage
                If Regex2.IsMatch(str) Then  'Matches the <ACVoltage>
                    If TryGetNumericValue(Regex2.Match(str).Groups(1).Value, temp2) Then 'Groups(1) is the number, Groups(0) is the string from ^ to $
                        ' The AC amplitude is given in mV rms and stored in V: 10 mV becomes 0.01.
                        spectrum.Metadata.SetOrCreate("ACVoltage", temp2 / 1000)
                    End If
                End If

                'Check if we are currently in datareading mode.
                If dataReading Then
                    'Split the current line into its components
                    Dim splitted As String() = Strings.Split(str, vbTab)
                    'Check if we have not enough entries
                    If splitted.Count - 1 < {index_freq, index_zreal, index_zimag}.Max Then
                        ' Datapoints are missing -> leave curve mode
                        dataReading = False
                        If Not str.Contains("ZCURVE") Then Continue Do
                    End If
                    'Read data and check for errors. We assume that entries are not readable then the values are displaced
                    Dim freq, zre, zim As Double
                    ' The first row where frequency or impedance does not parse ends the block,
                    ' and that row is not added. A short ZCURVE row has already left curve mode.
                    If dataReading AndAlso TryGetNumericValue(splitted(index_freq), freq) AndAlso TryGetNumericValue(splitted(index_zreal), zre) AndAlso TryGetNumericValue(splitted(index_zimag), zim) Then
                        spectrum.Data.Add(New EISDatapoint(freq, zre, zim))
                        'Read Metadata
                        Dim crnt, vlt, tmp As Double
                        ' Optional columns only contribute on rows where they exist and parse, so
                        ' the averages cover only those rows.
                        If index_current >= 0 AndAlso index_current < splitted.Length AndAlso TryGetNumericValue(splitted(index_current), crnt) Then currentAll.Add(crnt)
                        If index_voltage >= 0 AndAlso index_voltage < splitted.Length AndAlso TryGetNumericValue(splitted(index_voltage), vlt) Then voltageAll.Add(vlt)
                        If index_temperature >= 0 AndAlso index_temperature < splitted.Length AndAlso TryGetNumericValue(splitted(index_temperature), tmp) Then temperatureAll.Add(tmp)
                    Else
                        'Error while reading the data. Leave curve mode
                        dataReading = False
                        If Not str.Contains("ZCURVE") Then Continue Do
                    End If
                End If

                'This line is a start of data mode. Now read the header and check if all required columns are found.
                If str.Contains("ZCURVE") Then
                    ' Header names are lower-cased with the invariant culture, so "Freq" matches
                    ' "freq".
                    Dim header As String = reader.ReadLine()?.ToLower(Globalization.CultureInfo.InvariantCulture)
                    ' The line after the header is discarded unparsed.
                    reader.ReadLine()

                    If Not String.IsNullOrEmpty(header) Then
                        'Now get the colum indices
                        Dim splitted() As String = Strings.Split(header, vbTab)
                        ' Only the required indices are reset for each block. The idc, vdc and
                        ' temp indices keep their value from an earlier header unless a new one is
                        ' found.
                        index_freq = -1
                        index_zreal = -1
                        index_zimag = -1

                        For j As Integer = 0 To splitted.Count - 1
                            If splitted(j) = "freq" Then index_freq = j
                            If splitted(j) = "zreal" Then index_zreal = j
                            If splitted(j) = "zimag" Then index_zimag = j
                            'Metadata if available
                            If splitted(j) = "idc" Then index_current = j
                            If splitted(j) = "vdc" Then index_voltage = j
                            If splitted(j) = "temp" Then index_temperature = j
                        Next
                        'Check if we find the required columns
                        dataReading = (index_freq > -1 AndAlso index_zreal > -1 AndAlso index_zimag > -1)
                    End If
                End If
            Loop
            'Add the average metadata to the spectrum (if available)
            If currentAll.Count > 0 Then spectrum.Metadata.SetOrCreate("Current", currentAll.Average)
            If voltageAll.Count > 0 Then spectrum.Metadata.SetOrCreate("DCVoltage", voltageAll.Average)
            If temperatureAll.Count > 0 Then spectrum.Metadata.SetOrCreate("Temperature", temperatureAll.Average)
        End Using

        'Add the spectrum to the result set
        result.Spectra.Add(spectrum)

        'Return result
        Return result
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gamry .DTA Files"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "GamryDTA"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 4
        End Get
    End Property
End Class
End Namespace
