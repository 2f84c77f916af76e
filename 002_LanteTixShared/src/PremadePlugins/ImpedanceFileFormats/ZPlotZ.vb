' Recognises ZPlot ASCII exports and reads each one into a single impedance spectrum. IdentifyFile
' checks only the first line. GetData scans forward to the column header, maps known column names
' to their token positions and then parses every later whitespace-separated line. Frequency and
' both impedance parts become the spectrum's arrays, and each other mapped column is reduced to
' its average and stored as metadata.
Imports LanteTix_SDK
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats
Public Class ZPlotZ
    Inherits Plugins.LanteTixPlugin_FileFormat


    Public Overrides Function IdentifyFile(Input As IO.Stream) As Boolean
        Try
            Input.Seek(0, IO.SeekOrigin.Begin)
            Dim fl() As String
            Using sr = New IO.StreamReader(Input)
                ' Only the first line is read, and the file is accepted when its trimmed text
                ' starts with the ZPLOT2 ASCII marker. Any read error counts as not recognised.
                fl = quasaNia.GeneralTools.modGeneralTools.ReadFileLines(sr, 1)
            End Using
            If fl.Count < 1 Then Return False
            If Left(Trim(fl(0)), "ZPLOT2 ASCII".Length) <> "ZPLOT2 ASCII" Then Return False
            Return True
        Catch : Return False
        End Try
    End Function

    Public Overrides Function GetData(input As IO.Stream) As Common.FileFormat.FileFormatResult
        Dim fr As New FileFormat.FileFormatResult()

        input.Seek(0, IO.SeekOrigin.Begin)
        Using sr = New IO.StreamReader(input)
            '------------------------------------------------------------------------------------------
            ' parse header
            '
            Dim fieldline As String = ""
            Dim rs As New System.Text.RegularExpressions.Regex("\s+")
            Dim fieldIndices As New Dictionary(Of String, Int32)
            ' Stops at the first line that names frequency and both impedance parts, at the
            ' end-of-comments line, or at the end of the stream. A header placed after the
            ' end-of-comments line is therefore never seen.
            Do
                fieldline = Trim(sr.ReadLine())
                If fieldline.Contains("Freq(Hz)") AndAlso fieldline.Contains("Z'") AndAlso fieldline.Contains("Z''") Then
                    Dim s() As String = rs.Split(fieldline)
                    For j As Int32 = 0 To s.Count - 1
                        ' Tokens are lower-cased, so matching ignores case. Unknown columns are
                        ' ignored, and a known name repeated in the header makes Add throw.
                        s(j) = LCase(Trim(s(j)))
                        Select Case s(j)
                            Case "freq(hz)" : fieldIndices.Add("Frequency", j)
                            Case "ampl" : fieldIndices.Add("ACVoltage", j)
                            Case "bias" : fieldIndices.Add("DCVoltage", j)
                            Case "time(sec)" : fieldIndices.Add("Time", j)
                            Case "z'(a)" : fieldIndices.Add("ZReal", j)
                            Case "z''(b)" : fieldIndices.Add("ZImag", j)
                        End Select
                    Next
                    Exit Do
                End If
            Loop Until sr.EndOfStream OrElse fieldline.Contains("End Comments")

            ' Without the frequency column and both impedance columns, the result stays empty.
            If fieldIndices.ContainsKey("Frequency") = False OrElse fieldIndices.ContainsKey("ZReal") = False OrElse fieldIndices.ContainsKey("ZImag") = False Then Return fr

            ' The highest mapped index plus one is the minimum token count a data line needs; for
            ' example, indices 0, 4 and 5 require six tokens. Shorter lines, including blank ones,
            ' are skipped.
            Dim requiredNoVariables As Integer = fieldIndices.Values.Max + 1

            '------------------------------------------------------------------------------------------
            ' parse datalines
            '
            Dim nextEis As New Dictionary(Of String, List(Of Double))
            For Each k As String In fieldIndices.Keys
                nextEis.Add(k, New List(Of Double))
            Next
            Do
                fieldline = Trim(sr.ReadLine())
                Dim s() As String = rs.Split(fieldline)

                If s.Count >= requiredNoVariables Then
                    Dim results As New Dictionary(Of String, Double)
                    For Each v In fieldIndices.Keys
                        results.Add(v, 0)
                        ' If any mapped field fails to parse, Continue Do abandons the whole line
                        ' before anything is appended, so every list keeps the same length as the
                        ' frequency list.
                        If quasaNia.GeneralTools.modGeneralTools.TryGetNumericValue(s(fieldIndices(v)), results(v)) = False Then
                            Continue Do
                        End If
                    Next
                    For Each k In fieldIndices.Keys
                        nextEis(k).Add(results(k))
                    Next
                End If

            Loop Until sr.EndOfStream = True

            Dim mySpec As New ImpedanceSpectrum(nextEis("Frequency"), nextEis("ZReal"), nextEis("ZImag"))

            For Each k In fieldIndices.Keys
                If {"Frequency", "ZReal", "ZImag"}.Contains(k) = False Then
                    ' Non-core columns such as time, bias or amplitude are collapsed to their mean
                    ' over all parsed points.
                    mySpec.Metadata.SetOrCreate(k, nextEis(k).Average)
                End If
            Next

            fr.Spectra.Add(mySpec)

        End Using


        Return fr
    End Function


    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Format of ZPlot .Z Files"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ZPlotZ"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 8
        End Get
    End Property

End Class
End Namespace
