' Reads a tab-separated text export of impedance spectra into a FileFormatResult. IdentifyFile
' accepts a stream whose first line is one of three fixed header lines, and GetData checks the
' same header again before parsing. GetData then reads the text as repeated blocks: a
' BEGINMETADATA…ENDMETADATA section of name=value lines, then a BEGINDATA…ENDDATA section of
' frequency, real-impedance and imaginary-impedance columns. Each block with data becomes one
' ImpedanceSpectrum. GetMetadataDirectory renames known metadata names, and TryDouble parses the
' data columns with a fixed culture.
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports quasaNia.GeneralTools

Namespace PremadePlugins.ImpedanceFileFormats
    Public Class NovaLanteTixExport
        Inherits LanteTixPlugin_FileFormat

        ''' <summary>
        ''' Only the first line is read. A read failure is logged and counts as not matching, so
        ''' format detection carries on instead of failing.
        ''' </summary>
        Public Overrides Function IdentifyFile(input As System.IO.Stream) As Boolean

            Try
                Using sr As New IO.StreamReader(input)
                    Dim Header As String = ""
                    Header = sr.ReadLine

                    If Not String.IsNullOrEmpty(Header) Then
                        If Header = "Nova LanteTix Export" OrElse Header = "LanteTix ASCII File" OrElse Header = "INTELLO LanteTix Export" Then
                            Return True
                        End If
                    End If
                    Return False
                End Using
            Catch ex As Exception
                AddLogMessage("Error identifying LanteTix Nova Export: " & ex.Message & vbNewLine + ex.StackTrace)
                Return False
            End Try
        End Function

        Public Overrides Function GetData(input As IO.Stream) As LanteTix_SDK.Common.FileFormat.FileFormatResult
            Dim res As New FileFormatResult
            ' With the en-US culture, '.' is the decimal separator for data columns whatever the
            ' machine's regional settings are.
            Dim EnglishII As Globalization.CultureInfo = Globalization.CultureInfo.GetCultureInfo("en-US")

            Using sr As New IO.StreamReader(input)
                ' Rewinds the stream so the header check below sees the first line even if the
                ' stream was read before.
                sr.BaseStream.Seek(0, IO.SeekOrigin.Begin)

                Dim Line As String = sr.ReadLine
                If Not (Line = "Nova LanteTix Export" OrElse Line = "LanteTix ASCII File" OrElse Line = "INTELLO LanteTix Export") Then Return res

                Dim Directory As Dictionary(Of String, String) = GetMetadataDirectory()


                'first, find beginning of metadata section

                Do
                    ' Each block gets its own metadata list, so values from one spectrum never
                    ' carry over into the next.
                    Dim MetaDataList As New List(Of String)
                    'search beginmetadata
                    Do
                        Line = sr.ReadLine
                    Loop Until sr.EndOfStream OrElse Line = "BEGINMETADATA"

                    ' If no BEGINMETADATA is found, the list stays empty and the search for
                    ' BEGINDATA below starts at the end of the stream, which ends the parse.
                    If Not sr.EndOfStream Then
                        'beginmetadata found, read the metadata
                        Do
                            Line = sr.ReadLine
                            If Not Line = "ENDMETADATA" Then
                                MetaDataList.Add(Line)
                            End If
                        Loop Until sr.EndOfStream OrElse Line = "ENDMETADATA"
                    End If


                    Dim Spectrum As New ImpedanceSpectrum
                    For Each Value As String In MetaDataList
                        ' Splitting only at the first '=' keeps any further '=' inside the value.
                        ' For example, 'DC Voltage=0.5' gives name 'DC Voltage' and value '0.5',
                        ' and the directory then renames it to 'DCVoltage'.
                        Dim Values() As String = Split(Value, "=", 2)
                        If Not Values Is Nothing AndAlso Values.Count = 2 Then
                            ' The lookup uses the untrimmed name and trims afterwards. So
                            ' 'Temperature =300' misses the directory but still ends up as
                            ' 'Temperature'. Names not in the directory are kept as written.
                            Dim Name As String = If(Directory.ContainsKey(Values(0)), Directory(Values(0)), Values(0))
                            Name = Name.Trim()
                            Dim DblValue As Double
                            ' Values that TryGetNumericValue rejects are dropped. IsEpsOnlyData is
                            ' treated as a flag, where any non-zero number means true, and is not
                            ' stored as metadata.
                            If TryGetNumericValue(Values(1), DblValue) Then
                                If Name = "IsEpsOnlyData" Then
                                    Spectrum.IsEpsOnlySpectrum = Not DblValue = 0
                                Else
                                    Spectrum.Metadata.SetOrCreate(Name, DblValue)
                                End If
                            End If
                        End If
                    Next

                    Do
                        Line = sr.ReadLine
                    Loop Until sr.EndOfStream OrElse Line = "BEGINDATA"
                    ' If the end is reached without BEGINDATA, the spectra from earlier blocks are
                    ' returned and this block is discarded.
                    If sr.EndOfStream Then Return res

                    'begindata found; now read actual values

                    Do
                        Line = sr.ReadLine()
                        If Line <> "ENDDATA" Then
                            ' The limit of 3 puts any extra tab fields into the third part, so
                            ' such a line fails to parse and is dropped. Lines without three
                            ' parts, such as blank lines, are skipped. For example,
                            ' '1000<tab>5.2<tab>-3.1' becomes the point (1000, 5.2, -3.1).
                            Dim parts() As String = Split(Line, vbTab, 3)
                            If parts Is Nothing OrElse Not parts.Count = 3 Then
                                If sr.EndOfStream Then
                                    Exit Do
                                End If
                                Continue Do
                            End If
                            Dim Freq As Double
                            Dim zreal As Double
                            Dim zimag As Double
                            ' A point is added only when all three columns parse: sign, decimal
                            ' point and exponent are allowed, thousands separators are not.
                            If TryDouble(parts(0), EnglishII, Freq) AndAlso
                                                TryDouble(parts(1), EnglishII, zreal) AndAlso
                                                TryDouble(parts(2), EnglishII, zimag) Then
                                Spectrum.Data.Add(New EISDatapoint(Freq, zreal, zimag))
                            End If

                        End If
                    Loop Until sr.EndOfStream OrElse Line = "ENDDATA"
                    ' A block with no valid data line produces no spectrum.
                    If Spectrum.Data.Count > 0 Then Res.Spectra.Add(Spectrum)
                Loop Until sr.EndOfStream
            End Using
            Return res
        End Function

        ''' <summary>
        ''' Maps metadata names as written in the file to the keys used in spectrum metadata. Names
        ''' that already match their key are listed too, so the lookup result is uniform.
        ''' </summary>
        Private Function GetMetadataDirectory() As Dictionary(Of String, String)

            Dim res As New Dictionary(Of String, String)

            res.Add("Temperature", "Temperature")
            res.Add("DC Voltage", "DCVoltage")
            res.Add("DC Current", "Current")
            res.Add("AC Voltage", "ACVoltage")
            res.Add("Time", "Time")
            res.Add("Concentration", "Concentration")
            res.Add("Harmonic", "Harmonic")
            res.Add("Free Variable", "FreeVariable")
            res.Add("Free Variable 2", "FreeVariable2")

            'x values for 2d-plots
            res.Add("Area", "Area")
            res.Add("Thickness", "Thickness")

            Return res
        End Function

        ''' <summary>
        ''' Double.TryParse returns False and leaves 0 in Value when parsing fails.
        ''' </summary>
        Private Function TryDouble(Input As String, Culture As Globalization.CultureInfo, ByRef Value As Double) As Boolean
            Return Double.TryParse(Input, Globalization.NumberStyles.Float, Culture, Value)
        End Function
        Public Overrides ReadOnly Property Description As String
            Get
                Return "Imports data from LanteTix ASCII files, compatible with Metrohm Nova, Version 2.1.3 Build 6486"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "NovaLanteTixExport"
            End Get
        End Property

    End Class
End Namespace
