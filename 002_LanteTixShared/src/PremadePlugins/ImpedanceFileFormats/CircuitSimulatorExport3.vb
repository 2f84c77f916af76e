' Reads tab-separated exports whose first line begins with "Circuit Simulator 3 Export" and turns
' each frequency/real/imaginary column triple into its own impedance spectrum. Column names are
' matched by prefix. "Z' ", "C' ", "Y' " or "E' " followed by any text counts as a real column,
' and the doubled-apostrophe forms count as imaginary ones. IdentifyFile accepts the file if row 2
' or row 3 holds such a header. GetData picks the first of those rows that names the frequency
' column, parses the whole text as numbers and converts every triple to impedance. When the header
' or the numbers are missing, it logs a message and returns an empty result.
Imports quasaNia
Imports quasaNia.GeneralTools
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats
Public Class CircuitSimulatorExport3
    Inherits LanteTixPlugin_FileFormat
    ''' <summary>
    ''' Exceptions, including those from a stream too short to index, make the method answer false
    ''' instead of failing.
    ''' </summary>
    Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
        Try
            input.Seek(0, IO.SeekOrigin.Begin)
            Dim lines() As String
            Using sr As New IO.StreamReader(input)
                lines = modGeneralTools.ReadFileLines(sr, 4)
            End Using
            If lines.Count < 4 Then Return False
            If Not Left(lines(0), "Circuit Simulator 3 Export".Length) = "Circuit Simulator 3 Export" Then Return False
            ' The header may sit in row 2 or row 3. The first of these rows that holds a
            ' frequency, a real and an imaginary column wins.
            For Each lineIndex In {2, 3}
                Dim parts() As String = Split(lines(lineIndex), vbTab)
                Dim containsAnyRealReactance As Boolean = False
                Dim containsAnyImagReactance As Boolean = False
                Dim containsFrequency As Boolean = parts.Contains("Frequency / Hz")
                ' The nested If chain is true as soon as any of the four prefixes occurs. The
                ' trailing space in each prefix keeps "Z' " from also matching "Z'' ".
                containsAnyRealReactance = If(parts.Any(Function(s) s.StartsWith("Z' ")), True, If(parts.Any(Function(s) s.StartsWith("C' ")), True, If(parts.Any(Function(s) s.StartsWith("Y' ")), True, If(parts.Any(Function(s) s.StartsWith("E' ")), True, False))))
                containsAnyImagReactance = If(parts.Any(Function(s) s.StartsWith("Z'' ")), True, If(parts.Any(Function(s) s.StartsWith("C'' ")), True, If(parts.Any(Function(s) s.StartsWith("Y'' ")), True, If(parts.Any(Function(s) s.StartsWith("E'' ")), True, False))))

                If containsAnyRealReactance AndAlso containsAnyImagReactance AndAlso containsFrequency Then
                    Return True
                End If
            Next

            Return False
        Catch
            Return False
        End Try
    End Function
    ''' <summary>
    ''' IsReal and IsImag repeat the prefix tests from IdentifyFile for a single cell. All three
    ''' must be kept in step when a column type is added.
    ''' </summary>
    Private Shared Function IsReal(s As String) As Boolean
        Return s.StartsWith("Z' ") OrElse s.StartsWith("C' ") OrElse s.StartsWith("Y' ") OrElse s.StartsWith("E' ")
    End Function
    Private Shared Function IsImag(s As String) As Boolean
        Return s.StartsWith("Z'' ") OrElse s.StartsWith("C'' ") OrElse s.StartsWith("Y'' ") OrElse s.StartsWith("E'' ")
    End Function

    Public Overrides Function GetData(input As IO.Stream) As FileFormat.FileFormatResult
        Dim result As New FileFormat.FileFormatResult
        input.Seek(0, IO.SeekOrigin.Begin)
        Using sr As New IO.StreamReader(input)
            Dim lines() As String = modGeneralTools.ReadFileLines(sr, 4)
            ' A failure here is logged and an empty result is returned, so the caller gets no
            ' spectra rather than an exception.
            If lines.Count < 4 Then
                AddLogMessage("Failed to load data from the CS3 file. Insufficient line count.")
                Return result
            End If
            Dim lineIndexToSelect As Integer = 2
            ' Row 2 wins whenever both rows contain the frequency name. Only that name is checked
            ' here, not the real and imaginary columns.
            If lines(2).Contains("Frequency / Hz") Then
                lineIndexToSelect = 2
            ElseIf lines(3).Contains("Frequency / Hz") Then
                lineIndexToSelect = 3
            Else
                AddLogMessage("Could not find data header line in CS3 data.")
                Return result
            End If
            Dim parts() As String = Split(lines(lineIndexToSelect), vbTab)


            ' The header lines were already consumed, so the reader is rewound before the full
            ' text is parsed.
            modGeneralTools.Seek(sr, 0, IO.SeekOrigin.Begin)
            Dim d As Double()() = quasaNia.FileHandling.TabbedImport.TabbedDataToDouble(sr.ReadToEnd(), vbTab, 5)
            ' An import with no columns or no rows stops the load with a log message.
            If d.Length = 0 OrElse d(0).Length = 0 Then
                AddLogMessage("Failed to load numeric data from the CS3 file. Please exclude parameter names.")
                Return result
            End If
            For colIndex = 0 To d.Count - 1
                ' Columns are scanned for a "Frequency / Hz" cell. Numeric columns beyond the
                ' header are ignored by the exit below.
                If parts.Count - 2 > colIndex AndAlso Not parts(colIndex) = "Frequency / Hz" Then Continue For
                If colIndex >= parts.Count Then Exit For

                If parts(colIndex) = "Frequency / Hz" AndAlso IsReal(parts(colIndex + 1)) AndAlso IsImag(parts(colIndex + 2)) Then
                    ' Each triple collects its own points and becomes one ImpedanceSpectrum, so a
                    ' file with two triples yields two spectra.
                    Dim dps As New List(Of EISDatapoint)
                    For i = 0 To d(0).Count - 1
                        ' Zero or negative frequencies are dropped, and a row with NaN in any of
                        ' its three cells is skipped.
                        If d(colIndex)(i) > 0 Then
                            Dim vF As Double = d(colIndex)(i)
                            Dim vReal As Double = d(colIndex + 1)(i)
                            Dim vImag As Double = d(colIndex + 2)(i)
                            If Double.IsNaN(vF) OrElse Double.IsNaN(vReal) OrElse Double.IsNaN(vImag) Then Continue For

                            Dim dFinalReal As Double = 0
                            Dim dFinalImag As Double = 0
                            Dim bUnderstoodType As Boolean = False
                            ' The prefix of the real column alone decides the conversion. The
                            ' imaginary column is only checked for being some imaginary kind.
                            If parts(colIndex + 1).StartsWith("Z' ") Then
                                dFinalReal = vReal
                                dFinalImag = vImag
                                bUnderstoodType = True
                            ElseIf parts(colIndex + 1).StartsWith("C' ") Then
                                Dim cTmp = New quasaNia.telnoVan.ComplexNumbers.Complex(vReal, vImag)
                                Dim cTmp2 = 1 / (quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne * 2 * Math.PI * vF * cTmp)
                                dFinalReal = cTmp2.Real
                                dFinalImag = cTmp2.Imaginary
                                bUnderstoodType = True
                            ElseIf parts(colIndex + 1).StartsWith("Y' ") Then
                                Dim cTmp = New quasaNia.telnoVan.ComplexNumbers.Complex(vReal, vImag)
                                Dim cTmp2 = 1 / (cTmp)
                                dFinalReal = cTmp2.Real
                                dFinalImag = cTmp2.Imaginary
                                bUnderstoodType = True
                            ElseIf parts(colIndex + 1).StartsWith("E' ") Then
                                Dim cTmp = New quasaNia.telnoVan.ComplexNumbers.Complex(vReal, vImag)
                                Dim cTmp1 = (1 / cTmp)
                                Dim cTmp2 = (1 / (quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne * 2 * Math.PI * vF * cTmp1))
                                dFinalReal = cTmp2.Real
                                dFinalImag = cTmp2.Imaginary
                                bUnderstoodType = True
                            End If
                            If bUnderstoodType Then
                                dps.Add(New EISDatapoint(vF, dFinalReal, dFinalImag))
                            End If
                        End If
                    Next
                    Dim tmpSpec As New ImpedanceSpectrum(dps)
                    result.Spectra.Add(tmpSpec)
                    ' With the loop's own step, scanning resumes at the column after the imaginary
                    ' one.
                    colIndex += 2
                End If
                If colIndex >= parts.Count Then Exit For
            Next

        End Using


        Return result
    End Function
    Public Overrides ReadOnly Property Description As String
        Get
            Return "Export of the LanteTix Circuit Simulator 3"
        End Get
    End Property
    Public Overrides ReadOnly Property Name As String
        Get
            Return "CircuitSimExport3"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 1
        End Get
    End Property
End Class
End Namespace
