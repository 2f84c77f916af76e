' Reads tab-separated exports whose first line begins with "LanteTix Circuit Simulation Export". A
' file is recognised by that title plus a header row with an exact "Frequency / Hz" column, a real
' column (Z', C' or Y') and an imaginary column (Z'', C'' or Y''). IdentifyFile and GetData find
' the header the same way: row 3 when row 1 starts with "Comment", otherwise row 2. GetData then
' parses the whole text as numbers and walks the header for frequency/real/imaginary triples,
' converting C and Y values to impedance. All triples feed one EISRawData, whose split settings
' let the host cut it into equal-length spectra.
Imports System.IO
Imports quasaNia
Imports quasaNia.GeneralTools
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats
Public Class CircuitSimulatorExport2
    Inherits LanteTixPlugin_FileFormat
    ''' <summary>
    ''' Rewinds input and inspects only the first lines. Any exception, such as from a short or
    ''' unreadable stream, is reported as not this format.
    ''' </summary>
    Public Overrides Function IdentifyFile(input As System.IO.Stream) As Boolean
        Try
            input.Seek(0, IO.SeekOrigin.Begin)
            Dim lines() As String
            Dim lineIndexToSelect As Integer
            Dim parts() As String
            Dim containsAnyRealReactance As Boolean
            Dim containsAnyImagReactance As Boolean
            Using SR As New StreamReader(input)
                lines = modGeneralTools.ReadFileLines(SR, 4)
            End Using
            ' A file with fewer than four lines cannot hold the title, an optional comment and the
            ' header, so it is rejected before the indexing below.
            If lines.Count < 4 Then Return False
            If Not Left(lines(0), "LanteTix Circuit Simulation Export".Length) = "LanteTix Circuit Simulation Export" Then Return False
            ' A "Comment" line moves the header down by one row. GetData uses the same rule, and
            ' the two must stay in step.
            If lines(1).StartsWith("Comment") Then
                lineIndexToSelect = 3
            Else
                lineIndexToSelect = 2
            End If
            parts = Split(lines(lineIndexToSelect), vbTab)
            containsAnyRealReactance = False
            containsAnyImagReactance = False
            ' Names must match whole cells, unlike the prefix match of CircuitSimulatorExport3. A
            ' cell such as "Z' " with a trailing space fails here.
            Dim containsFrequency As Boolean = parts.Contains("Frequency / Hz")
            containsAnyRealReactance = parts.Contains("Z'") Or parts.Contains("C'") Or parts.Contains("Y'")
            containsAnyImagReactance = parts.Contains("Z''") Or parts.Contains("C''") Or parts.Contains("Y''")
            ' All three kinds only need to appear somewhere in the header. GetData reads values
            ' only where they sit as adjacent triples.
            If containsAnyImagReactance = False Or containsFrequency = False Or containsAnyRealReactance = False Then
                Return False
            Else
                Return True
            End If
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Converts capacitance to impedance with Z = 1/(j·2π·f·C). Row 0 holds f, and rows 1 and 2
    ''' hold C' and C''. For example, 2π·f·C' = 2 with C'' = 0 gives Z = 1/(2j) = −0.5j, so the real
    ''' part is 0 and the imaginary part is −0.5.
    ''' </summary>
    Private Shared Function GetZdataFromC(Cdata()() As Double) As Double()()
        Dim lZrealData As New List(Of Double)
        Dim lZimagData As New List(Of Double)
        For i = 0 To Cdata(0).Count - 1
            Dim cTmp As quasaNia.telnoVan.ComplexNumbers.Complex
            cTmp = 1 / (quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne * 2 * Math.PI * Cdata(0)(i) * New quasaNia.telnoVan.ComplexNumbers.Complex(Cdata(1)(i), Cdata(2)(i)))
            lZrealData.Add(cTmp.Real)
            lZimagData.Add(cTmp.Imaginary)
        Next
        Return New Double()() {lZrealData.ToArray(), lZimagData.ToArray()}
    End Function

    ''' <summary>
    ''' Converts admittance to impedance by Z = 1/Y. For Y = 0.5 + 0.5j this gives Z = 1 − 1j.
    ''' </summary>
    Private Shared Function GetZdataFromY(Ydata()() As Double) As Double()()
        Dim lZrealData As New List(Of Double)
        Dim lZimagData As New List(Of Double)
        For i = 0 To Ydata(0).Count - 1
            Dim cTmp As quasaNia.telnoVan.ComplexNumbers.Complex
            cTmp = 1 / (New quasaNia.telnoVan.ComplexNumbers.Complex(Ydata(1)(i), Ydata(2)(i)))
            lZrealData.Add(cTmp.Real)
            lZimagData.Add(cTmp.Imaginary)
        Next
        Return New Double()() {lZrealData.ToArray(), lZimagData.ToArray()}
    End Function

    ''' <summary>
    ''' Exact header names for a real column. IsImag is the matching test for the imaginary column.
    ''' </summary>
    Private Shared Function IsReal(s As String) As Boolean
        Return s = "Z'" OrElse s = "C'" OrElse s = "Y'"
    End Function
    Private Shared Function IsImag(s As String) As Boolean
        Return s = "Z''" OrElse s = "C''" OrElse s = "Y''"
    End Function

    ''' <summary>
    ''' Builds one EISRawData from every frequency/real/imaginary triple named in the header and
    ''' leaves the splitting into spectra to the host.
    ''' </summary>
    Public Overrides Function GetData(input As IO.Stream) As FileFormat.FileFormatResult
        Dim result As New FileFormat.FileFormatResult
        input.Seek(0, IO.SeekOrigin.Begin)
        Using sr As New IO.StreamReader(input)
            Dim lines() As String
            Dim lineIndexToSelect As Integer
            Dim parts() As String

            lines = modGeneralTools.ReadFileLines(sr, 4)
            If lines(1).StartsWith("Comment") Then
                lineIndexToSelect = 3
            Else
                lineIndexToSelect = 2
            End If
            parts = Split(lines(lineIndexToSelect), vbTab)


            Dim noOfDatapoints As Integer
            ' ReadFileLines has already consumed the first lines, so the reader is rewound before
            ' the full text goes to the numeric import.
            modGeneralTools.Seek(sr, 0, IO.SeekOrigin.Begin)
            Dim d As Double()() = quasaNia.FileHandling.TabbedImport.TabbedDataToDoubleLegacy(sr.ReadToEnd(), vbTab, 5)
            Dim rawData As New FileFormat.EISRawData
            For colIndex = 0 To d.Count - 1
                ' Only a "Frequency / Hz" column can start a triple, so other columns are passed
                ' over.
                If parts.Count - 2 > colIndex AndAlso Not parts(colIndex) = "Frequency / Hz" Then Continue For
                ' The numeric import can return more columns than the header names. Those extra
                ' columns are ignored.
                If colIndex >= parts.Count Then Exit For

                ' A triple is a frequency column followed directly by a real and an imaginary
                ' column. The name of the real column alone selects the conversion below.
                If parts(colIndex) = "Frequency / Hz" AndAlso IsReal(parts(colIndex + 1)) AndAlso IsImag(parts(colIndex + 2)) Then
                    ' The legacy import keeps only all-numeric rows, so every row of d is a data row.
                    For i = 0 To d(0).Count - 1
                        ' Rows with zero or negative frequency are dropped.
                        If d(colIndex)(i) > 0 Then
                            Dim vF As Double = d(colIndex)(i)
                            Dim vReal As Double = 0
                            Dim vImag As Double = 0
                            Dim shouldAdd As Boolean = False
                            Select Case parts(colIndex + 1)
                                Case "Z'"
                                    vReal = d(colIndex + 1)(i)
                                    vImag = d(colIndex + 2)(i)
                                    shouldAdd = True
                                ' Capacitance uses the same formula as GetZdataFromC. For example,
                                ' 2π·f·C' = 2 with C'' = 0 gives Z = −0.5j.
                                Case "C'"
                                    Dim cTmp = New quasaNia.telnoVan.ComplexNumbers.Complex(d(colIndex + 1)(i), d(colIndex + 2)(i))
                                    Dim cTmp2 = 1 / (telnoVan.ComplexNumbers.Complex.ImaginaryOne * 2 * Math.PI * d(colIndex)(i) * cTmp)
                                    vReal = cTmp2.Real
                                    vImag = cTmp2.Imaginary
                                    shouldAdd = True
                                ' Admittance is inverted, so Y = 0.5 + 0.5j becomes Z = 1 − 1j.
                                Case "Y'"
                                    Dim cTmp = New quasaNia.telnoVan.ComplexNumbers.Complex(d(colIndex + 1)(i), d(colIndex + 2)(i))
                                    Dim cTmp2 = 1 / (cTmp)
                                    vReal = cTmp2.Real
                                    vImag = cTmp2.Imaginary
                                    shouldAdd = True
                            End Select
                            If shouldAdd Then rawData.Datapoints.Add(New FileFormat.EISMetaDatapoint(vF, vReal, vImag))
                        End If

                    Next
                    ' Together with the loop's own step, this moves past the whole triple. With
                    ' the header Frequency, Z', Z'', Frequency, C', C'', the next column checked
                    ' is 3.
                    colIndex += 2
                End If
                If colIndex >= parts.Count Then Exit For
            Next
            ' Every spectrum is taken to have the same length. For example, 50 rows in d give 50
            ' points, and the host splits the combined list after every 50 datapoints, so each
            ' triple ends up as one spectrum.
            noOfDatapoints = d(0).Count
            rawData.SplitMode = FileFormat.SplitMode.NumberOfPoints
            rawData.NoDatapointsPerSpectrum = noOfDatapoints
            rawData.AutomaticSplitAfterSplitMode = True
            result.RawData.Add(rawData)

        End Using
        Return result
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Export of the LanteTix Circuit Simulator 2"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "CircuitSimExport2"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 1
        End Get
    End Property
End Class
End Namespace
