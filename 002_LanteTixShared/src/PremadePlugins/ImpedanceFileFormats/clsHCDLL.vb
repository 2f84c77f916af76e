Imports quasaNia
Imports quasaNia.GeneralTools
Imports quasaNia.GeneralTools.modGeneralTools
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports System.IO
Imports System.Text.RegularExpressions

Namespace PremadePlugins.ImpedanceFileFormats
''' <summary>
''' Imports Files in the .hcDLL format
''' </summary>
''' <remarks></remarks>
Public Class clsHCDLL
    Inherits LanteTixPlugin_FileFormat

    ''' <summary>
    ''' Identification uses only the first line, which must contain both "hcDLL" and "Automatized
    ''' Conductivity Measurement".
    ''' </summary>
    Public Overrides Function IdentifyFile(input As System.IO.Stream) As Boolean
        Try
            Dim inp() As String
            input.Seek(0, SeekOrigin.Begin)

            Using r As New IO.StreamReader(input)
                inp = ReadFileLines(r, 1)
            End Using

            'File content not assigned
            If inp Is Nothing OrElse inp.Count < 1 Then Return False

            'Get first line
            Dim fl As String = inp(0)

            'Check format properties
            If Not fl.Contains("hcDLL") Then Return False
            If fl.Contains("Automatized Conductivity Measurement") = False Then Return False
            Return True
        Catch
            Return False
        End Try
    End Function

    Public Overrides Function GetData(input As System.IO.Stream) As FileFormatResult
        Dim result As New FileFormatResult

        'Set stream position
        input.Seek(0, SeekOrigin.Begin)

        Dim inp As String()
        Dim content As String

        'Read full content
        Using r As New StreamReader(input)
            content = r.ReadToEnd
            ' Lines are split on CRLF or LF.
            inp = Strings.Split(content.Replace(vbCrLf, vbLf), vbLf)
        End Using

        'Try to find cell constant
        Dim rgx_CellConstant As New Regex("\#Cell Constant.+Value \[1\/cm\]:\s+([0-9.,]+)", RegexOptions.Singleline)
        Dim hasCellConstant As Boolean = False
        Dim cellconstant As Double
        If rgx_CellConstant.IsMatch(content) Then
            hasCellConstant = True
            cellconstant = GetNumericValue(rgx_CellConstant.Match(content).Groups(1).Value)
        End If

        'Skip to temperature points
        Dim i As Integer
        i = 0
        ' Section headers must match whole lines exactly. "Fit Overview" is searched only after
        ' "#Sample Measurement".
        While i < inp.Count AndAlso inp(i) <> "#Sample Measurement"
            i += 1
        End While
        While i < inp.Count AndAlso Not inp(i) = "Fit Overview"
            i += 1
        End While

        i += 1

        'Skip empty lines
        While i < inp.Count AndAlso inp(i) = ""
            i += 1
        End While

        Dim colnrTemp As Integer = -1
        Dim colnrNumDP As Integer = -1

        'Find the number of datapoints in the measurement blocks. File supports multiple temepratures, these are given in the first block
        Dim rowNr As Integer = 0

        ' This block lists one quantity per row. The row number of a name becomes its column index
        ' in the temperature table below.
        While i < inp.Count AndAlso inp(i) <> ""
            Dim splitted() As String = Strings.Split(inp(i), vbTab)
            For j As Integer = 0 To splitted.Count - 1
                If splitted(j).StartsWith("Mean Sample Temperature") Then
                    colnrTemp = rowNr
                ElseIf splitted(j).StartsWith("Data Point Count") Then
                    colnrNumDP = rowNr
                End If
            Next
            rowNr += 1
            i += 1
        End While

        ' Steps past the blank line ending the name block. The following two lines are also
        ' skipped before the temperature rows.
        i += 1

        Dim nData As Integer = 0
        Dim temps As New List(Of Double)
        Dim nDatas As New List(Of Integer)

        ' Temperature information, will be once read but used multiple times for the spectra

        i += 2

        ' One row per temperature, each giving that temperature and the point count of its data
        ' block. Blocks are read in this order.
        While i < inp.Count AndAlso inp(i) <> ""
            Dim line() As String = Strings.Split(inp(i), vbTab)
            temps.Add(GetNumericValue(line(colnrTemp)))
            nDatas.Add(CInt(line(colnrNumDP)))
            nData += 1
            i += 1
        End While

        'Skip to measurement ondex
        While i < inp.Count AndAlso inp(i) <> "Measurement Overview"
            i += 1
        End While

        ' Steps past "Measurement Overview" itself before skipping blank lines.
        i += 1

        'Skip To Next empty line
        While i < inp.Count AndAlso inp(i) = ""
            i += 1
        End While

        'Find the column numbers for the datapoints
        'Read until Next empty
        Dim ColZRe As Integer = -1
        ' Same layout as above: the row in which a name appears is the column used in the data
        ' rows.
        Dim ColZIm As Integer = -1
        Dim ColFreq As Integer = -1
        rowNr = 0
        While i < inp.Count AndAlso inp(i) <> ""

            Dim splitted() As String = Strings.Split(inp(i), vbTab)
            For j As Integer = 0 To splitted.Count - 1
                If splitted(j).StartsWith("measured Impedance, real part") Then
                    ColZRe = rowNr
                ElseIf splitted(j).StartsWith("measured Impedance, imaginary part") Then
                    ColZIm = rowNr
                ElseIf splitted(j).StartsWith("measured Frequency") Then
                    ColFreq = rowNr
                End If
            Next

            rowNr += 1
            i += 1
        End While

        'Skip To Data Block
        While i < inp.Count AndAlso inp(i) <> "Measurement ID 0"
            i += 1
        End While

        ' Data starts on the line after "Measurement ID 0". Blocks follow one another, each with
        ' nDatas(k) lines and then one separator line.
        i += 1

        'Read in now the data blocks for every measured temperature.

        For k As Integer = 0 To nData - 1

            ' For current block
            Dim ns As New List(Of EISDatapoint)

            'Read in data
            For nLine As Integer = 0 To nDatas(k) - 1
                Dim line() As String = Strings.Split(inp(i), vbTab)
                Dim f As Double = GetNumericValue(line(ColFreq))
                Dim re As Double = GetNumericValue(line(ColZRe))
                ' The imaginary part is stored with its sign flipped: a file value of 5 becomes
                ' -5.
                Dim im As Double = -GetNumericValue(line(ColZIm))

                'Add current spectrum
                ns.Add(New EISDatapoint(f, re, im))
                i += 1
            Next
            'Skip to next temperature block
            i += 1

            'Create spectrum
            Dim spct As New ImpedanceSpectrum(ns)

            'Add metadata
            spct.Metadata.SetOrCreate("Temperature", temps(k))
            ' The cell constant goes into Thickness with Area 1.0, so Thickness divided by Area
            ' equals the constant in 1/cm. For example, 0.5 gives Thickness 0.5.
            If hasCellConstant Then
                spct.Metadata.SetOrCreate("Area", 1.0)
                spct.Metadata.SetOrCreate("Thickness", cellconstant)
            End If

            'Add to result
            result.Spectra.Add(spct)
        Next
        'Done with reading
        Return result
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Output of the brilato instruments hcDLL"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "hcDLL"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 1
        End Get
    End Property
End Class
End Namespace
