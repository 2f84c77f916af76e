' Imports tab-separated ASCII exports from EC-Lab, recognised by their first line. GetData reads
' the header-line count from the second line, rereads the whole file as lines, takes column names
' from the last header line and maps known names to indices. Each data row yields up to three
' datapoints, one per electrode pair (WE/RE, CE/RE, WE/CE) whose real and imaginary columns both
' exist, tagged with FreeVariable2 and with DC and AC voltage metadata when available. One raw
' data set is returned per present pair.
Imports LanteTix_SDK.Plugins
Imports System.Globalization
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats
    Public Class BiologicExport
        Inherits LanteTixPlugin_FileFormat

        Public Overrides Function IdentifyFile(Input As IO.Stream) As Boolean
            ' The stream is rewound first, so identification works even after the caller has read
            ' from it; an exception, such as from a non-seekable stream, gives False.
            Try
                Input.Seek(0, IO.SeekOrigin.Begin)
                Using StreamReader As New IO.StreamReader(Input)
                    Dim line As String = StreamReader.ReadLine
                    If Not line = "EC-Lab ASCII FILE" Then Return False

                    Return True
                End Using
            Catch
                Return False
            End Try
        End Function

        Private Function FindACVoltage(ByRef Lines() As String, ByVal NHL As Integer, ByRef Voltage As Double) As Boolean
            Dim Format As CultureInfo = CultureInfo.CreateSpecificCulture("en-US")

            For i = 0 To Math.Min(Lines.Count - 1, NHL)
                If Left(Lines(i), ("Va (mV)").Length) = "Va (mV)" Then
                    Dim Val As Double
                    If Double.TryParse(Trim(Right(Lines(i), Lines(i).Length - ("Va (mV)").Length - 1)), NumberStyles.Any, Format, Val) Then
                        Voltage = Val / 1000.0#
                        Return True
                    Else
                        Return False
                    End If
                End If
            Next

            Return False
        End Function

        Public Overrides Function GetData(Input As IO.Stream) As FileFormat.FileFormatResult
            Dim res As New FileFormat.FileFormatResult
            Input.Seek(0, IO.SeekOrigin.Begin)
            Using StreamReader As New IO.StreamReader(Input)
                'Skip first line ("EC-Lab ASCII FILE")
                StreamReader.ReadLine()

                'Read the Header lines
                Dim NHL As Integer = CInt(Trim(Split(StreamReader.ReadLine, ":", 2)(1)))

                'The next line contains the data header information
                StreamReader.BaseStream.Seek(0, IO.SeekOrigin.Begin)
                ' The reader has already buffered past the first two lines; discarding that buffer
                ' after rewinding makes ReadToEnd start from the first line, so Lines indices
                ' match file lines from zero.
                StreamReader.DiscardBufferedData()

                ' Lines are split on CRLF or LF.
                Dim Lines() As String = Split(StreamReader.ReadToEnd.Replace(vbCrLf, vbLf), vbLf, -1, CompareMethod.Binary)

                'Search for Voltage
                Dim Voltage As Double
                ' Voltage stays 0 when not found, but ACMetadata is attached only when
                ' FoundVoltage is True.
                Dim FoundVoltage As Boolean = FindACVoltage(Lines, NHL, Voltage)

                ' NHL counts header lines including the column-name row, so with NHL = 60 the
                ' names are at index 59 and data rows start at index 60.
                Dim Columns() As String = Split(Lines(NHL - 1), vbTab, -1, CompareMethod.Binary)

                'Get the relevant columns
                Dim freqcol As Integer = -1
                Dim Zre_WECRE_Col As Integer = -1
                Dim Zim_WECRE_Col As Integer = -1
                Dim Ewe_Col As Integer = -1
                Dim Zre_CECRE_Col As Integer = -1
                Dim Zim_CECRE_Col As Integer = -1
                Dim Zre_WECE_Col As Integer = -1
                Dim Zim_WECE_Col As Integer = -1


                ' Names must match exactly; unrecognised columns are ignored, and if a name
                ' repeats, its last occurrence wins.
                For i = 0 To Columns.Count - 1
                    Select Case Columns(i)
                        Case "freq/Hz"
                            freqcol = i
                        Case "Re(Z)/Ohm"
                            Zre_WECRE_Col = i
                        Case "-Im(Z)/Ohm"
                            Zim_WECRE_Col = i
                        Case "<Ewe>/V"
                            Ewe_Col = i
                        Case "Re(Zce)/Ohm"
                            Zre_CECRE_Col = i
                        Case "-Im(Zce)/Ohm"
                            Zim_CECRE_Col = i
                        Case "Re(Zwe-ce)/Ohm"
                            Zre_WECE_Col = i
                        Case "-Im(Zwe-ce)/Ohm"
                            Zim_WECE_Col = i
                    End Select
                Next

                ' Without a frequency column no point can be built, so an empty result is
                ' returned.
                If freqcol = -1 Then Return res

                ' A pair counts only when both its real and imaginary columns exist; if no pair is
                ' complete, an empty result is returned.
                Dim WECRE_PresenceOK As Boolean = Zre_WECRE_Col <> -1 AndAlso Not Zim_WECRE_Col = -1
                Dim CECRE_PresenceOK As Boolean = Zre_CECRE_Col <> -1 AndAlso Not Zim_CECRE_Col = -1
                Dim WECE_PresenceOK As Boolean = Zre_WECE_Col <> -1 AndAlso Not Zim_WECE_Col = -1

                If (Not WECRE_PresenceOK) AndAlso (Not CECRE_PresenceOK) AndAlso (Not WECE_PresenceOK) Then Return res

                Dim WERawData As New EISRawData With {.Datasource = "WE/RE Spectrum"}
                Dim CERawData As New EISRawData With {.Datasource = "CE/RE Spectrum"}
                Dim WECERawData As New EISRawData With {.Datasource = "WE/CE Spectrum"}

                Dim HasEwe = Ewe_Col > -1

                ' One shared Metadata instance is attached to every point when the AC voltage was
                ' found.
                Dim ACMetadata As New Metadata("ACVoltage", Voltage)
                'Process the data
                For i As Integer = NHL To Lines.Count - 1
                    ' Empty lines, such as the one left after a trailing line break, are skipped.
                    If Lines(i).Length = 0 Then Continue For
                    Dim Columns2() As String = Split(Lines(i), vbTab, -1, CompareMethod.Binary)

                    'Frequency
                    Dim frequency As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(freqcol))
                    ' Rows whose frequency is NaN, infinite, zero or negative are skipped for all
                    ' three pairs.
                    If Double.IsNaN(frequency) OrElse Double.IsInfinity(frequency) OrElse frequency <= 0 Then Continue For

                    ' The DCVoltage object from this row's Ewe column is shared by the datapoints
                    ' of every pair in the row.
                    Dim DCmetadata As Metadata = Nothing
                    If HasEwe Then
                        Dim DCvoltage As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Ewe_Col))
                        DCmetadata = New Metadata("DCVoltage", DCvoltage) 'One ewe for each frequency
                    End If

                    If WECRE_PresenceOK Then
                        Dim Re As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Zre_WECRE_Col))
                        ' The file stores -Im(Z), so negating restores the imaginary part: a
                        ' column value of 5 becomes -5.
                        Dim Im As Double = -quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Zim_WECRE_Col))

                        ' FreeVariable2 marks which pair a point belongs to: 1 for WE/RE, 2 for
                        ' CE/RE, 3 for WE/CE.
                        Dim dp As New FileFormat.EISMetaDatapoint(frequency, Re, Im, New Metadata() {New Metadata("FreeVariable2", 1)})
                        If HasEwe Then dp.Metadata.Add(DCmetadata)
                        If FoundVoltage Then dp.Metadata.Add(ACMetadata)
                        WERawData.Datapoints.Add(dp)
                    End If

                    If CECRE_PresenceOK Then
                        Dim Re As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Zre_CECRE_Col))
                        Dim Im As Double = -quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Zim_CECRE_Col))

                        Dim dp As New FileFormat.EISMetaDatapoint(frequency, Re, Im, New Metadata() {New Metadata("FreeVariable2", 2)})
                        If HasEwe Then dp.Metadata.Add(DCmetadata)
                        If FoundVoltage Then dp.Metadata.Add(ACMetadata)
                        CERawData.Datapoints.Add(dp)
                    End If

                    If WECE_PresenceOK Then
                        Dim Re As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Zre_WECE_Col))
                        Dim Im As Double = -quasaNia.GeneralTools.modGeneralTools.StringToDouble(Columns2(Zim_WECE_Col))

                        Dim dp As New FileFormat.EISMetaDatapoint(frequency, Re, Im, New Metadata() {New Metadata("FreeVariable2", 3)})
                        If HasEwe Then dp.Metadata.Add(DCmetadata)
                        If FoundVoltage Then dp.Metadata.Add(ACMetadata)
                        WECERawData.Datapoints.Add(dp)
                    End If
                Next

                ' Raw data sets are added only for pairs found in the header, in WE/RE, CE/RE,
                ' WE/CE order; a present pair with no valid rows still adds an empty set.
                If WECRE_PresenceOK Then
                    res.RawData.Add(WERawData)
                End If

                If CECRE_PresenceOK Then
                    res.RawData.Add(CERawData)
                End If

                If WECE_PresenceOK Then
                    res.RawData.Add(WECERawData)
                End If
            End Using

            Return res
        End Function

        Public Overrides ReadOnly Property Description As String
            Get
                Return "ASCII Exports made with EC-Lab"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "BiologicExport"
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 0
            End Get
        End Property
    End Class
End Namespace
