' Reads Zahner ISM binary files, whose numbers are stored big-endian, into raw EIS data.
' IdentifyFile checks a fixed eight-byte signature. GetData reads a point count followed by
' frequency, magnitude and phase blocks, and converts each magnitude-phase pair into real and
' imaginary impedance. GetBaseVariables then rereads the count, skips the numeric blocks and
' parses the text fields after them into temperature, DC voltage and current. Each metadata value
' is repeated once per point, and the stored count decides how the raw data is split into spectra.
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats.UnknownFile
Imports LanteTix_SDK
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats
Public Class ZahnerISM
    Inherits Plugins.LanteTixPlugin_FileFormat


    Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
        Try
            input.Seek(0, IO.SeekOrigin.Begin)
            Using br = New IO.BinaryReader(input)
                ' Files shorter than 36 bytes are rejected before anything is read. Otherwise the
                ' first eight bytes, read as a little-endian Int64, must equal one of the two
                ' accepted signatures.
                If Not input.Length >= 36 Then Return False
                Dim b = br.ReadInt64()
                If b = &HFFFFFFFF0000L Or b = &HFEFFFFFF0000L Then
                    Return True
                Else
                    Return False
                End If
            End Using
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reverses the eight bytes before calling BitConverter, which reads in machine order, so on a
    ''' little-endian machine this decodes a big-endian double. The two helpers below do the same
    ''' for 32-bit and 16-bit integers.
    ''' </summary>
    Private Shared Function ReadDblBE(ByVal br As IO.BinaryReader) As Double
        Dim ar = br.ReadBytes(8)
        Array.Reverse(ar)
        Return BitConverter.ToDouble(ar, 0)
    End Function

    Private Shared Function ReadInt32BE(ByVal br As IO.BinaryReader) As Int32
        Dim ar = br.ReadBytes(4)
        Array.Reverse(ar)
        Return BitConverter.ToInt32(ar, 0)
    End Function

    Private Shared Function ReadInt16E(ByVal br As IO.BinaryReader) As Int16
        Dim ar = br.ReadBytes(2)
        Array.Reverse(ar)
        Return BitConverter.ToInt16(ar, 0)
    End Function


    Private Function GetBaseVariables(br As IO.BinaryReader) As List(Of Metadata)
        Dim ret As New List(Of Metadata)

        br.BaseStream.Seek(0, IO.SeekOrigin.Begin)
        br.ReadDouble()

        ' The stored count is one less than the number of points, so a stored 99 means 100 points,
        ' matching the inclusive loops in GetData.
        Dim numberRows As Int32 = ReadInt32BE(br) + 1

        ret.Add(New Metadata("NDataPoints", numberRows))

        ' Skips four blocks of 8-byte values and one block of 2-byte values per point; for 100
        ' points that is 3200 + 200 = 3400 bytes.
        Dim bytes As Int32 = numberRows * 8 * 4 + numberRows * 2
        br.BaseStream.Seek(bytes, IO.SeekOrigin.Current)
        Dim strList As New List(Of String)
        ' Reads exactly 12 strings, each prefixed by a big-endian Int16 byte length, and inverts
        ' their case. The checks below therefore run on inverted text, and indices 2, 3 and 4
        ' always exist.
        For row As Int32 = 1 To 12
            Dim l = ReadInt16E(br)
            Dim ch = br.ReadBytes(l)
            strList.Add(InvertCase(System.Text.Encoding.ASCII.GetString(ch)))
        Next

        ' Temperature comes from the first string starting with "temperature", using the number
        ' after its first "C". Otherwise it comes from string 4, using the number before "+-"; for
        ' example, "25.0 +- 0.1" gives 25.
        If strList.Any(Function(c) c.StartsWith("temperature")) Then
            Dim arr = strList.Where(Function(c) c.StartsWith("temperature")).FirstOrDefault.Split({"C"c}, 2)
            Dim temperature As Double = Nothing
            If arr.Count = 2 AndAlso quasaNia.GeneralTools.modGeneralTools.TryGetNumericValueAdvanced(arr(1), temperature) Then
                ret.Add(New Metadata("Temperature", temperature))
            End If
        ElseIf Not String.IsNullOrWhiteSpace(strList(4)) Then
            Dim arr = strList(4).Split(New String() {"+-"}, 2, StringSplitOptions.None)
            Dim temperature As Double = Nothing
            If arr.Count = 2 AndAlso quasaNia.GeneralTools.modGeneralTools.TryGetNumericValueAdvanced(arr(0).Trim(), temperature) Then
                ret.Add(New Metadata("Temperature", temperature))
            End If
        End If

        If Not String.IsNullOrWhiteSpace(strList(2)) Then
            ' DC voltage is the number before the first "V" in string 2. When that string is
            ' blank, DC voltage is instead read as a big-endian double 58 bytes past the end of
            ' the strings.
            Dim arr = strList(2).Split(New String() {"V"}, 2, StringSplitOptions.None)
            Dim voltage As Double = Nothing
            If arr.Count = 2 AndAlso quasaNia.GeneralTools.modGeneralTools.TryGetNumericValueAdvanced(arr(0).Trim(), voltage) Then
                ret.Add(New Metadata("DCVoltage", voltage))
            End If
        Else
            br.BaseStream.Seek(58, IO.SeekOrigin.Current)

            Dim v = ReadDblBE(br)
            ret.Add(New Metadata("DCVoltage", v))
        End If

        If Not String.IsNullOrWhiteSpace(strList(3)) Then
            ' Current is the number before the first "A" in string 3. A blank or unparsable string
            ' adds no current entry.
            Dim arr = strList(3).Split(New String() {"A"}, 2, StringSplitOptions.None)
            Dim current As Double = Nothing
            If arr.Count = 2 AndAlso quasaNia.GeneralTools.modGeneralTools.TryGetNumericValueAdvanced(arr(0).Trim(), current) Then
                ret.Add(New Metadata("Current", current))
            End If
        End If

        Return ret
    End Function

    ''' <summary>
    ''' Swaps upper and lower case letter by letter and copies every other character unchanged.
    ''' </summary>
    Private Function InvertCase(s As String) As String
        Dim sb = New System.Text.StringBuilder()
        For i As Int32 = 0 To s.Length - 1
            If Char.IsLower(s(i)) Then
                sb.Append(Char.ToUpper(s(i)))
            ElseIf Char.IsUpper(s(i)) Then
                sb.Append(Char.ToLower(s(i)))
            Else
                sb.Append(s(i))
            End If
        Next
        Return sb.ToString()
    End Function

    Public Overrides Function GetData(input As IO.Stream) As FileFormatResult
        Dim fr As New FileFormatResult()
        ' Any read or parse failure is logged. RawData is added last, so a failing file returns an
        ' empty result.
        Try
            input.Seek(0, IO.SeekOrigin.Begin)
            Using br = New IO.BinaryReader(input)
                br.ReadDouble()
                Dim rows As Int32 = ReadInt32BE(br)

                Dim f As New List(Of Double)
                ' Runs 0 To rows inclusive, so each block holds rows + 1 values. The three blocks
                ' lie back to back after the 8-byte header and the 4-byte count.
                For row As Int32 = 0 To rows
                    f.Add(ReadDblBE(br))
                Next

                Dim mag As New List(Of Double)
                For row As Int32 = 0 To rows
                    mag.Add(ReadDblBE(br))
                Next


                Dim ph As New List(Of Double)
                For row As Int32 = 0 To rows
                    ' Phase is stored in radians and converted to degrees (π/2 becomes 90) before
                    ' being passed to the magnitude-phase converter.
                    ph.Add(ReadDblBE(br) / Math.PI * 180)
                Next

                Dim zr As New List(Of Double)
                Dim zi As New List(Of Double)
                Dim mpa As New ImpedanceCalculation.clsFromZAbsAndPA

                For row As Int32 = 0 To f.Count - 1
                    Dim tmpZ = mpa.GetImpedance(f(row), {mag(row), ph(row)})
                    zr.Add(tmpZ.Real)
                    zi.Add(tmpZ.Imaginary)
                Next

                Dim baseVariables = GetBaseVariables(br)
                Dim metadataValueLists As New List(Of MetadataValueList)
                Dim rawNrPnts As Integer = 0
                ' NDataPoints is used only to configure splitting. Every other value becomes a
                ' constant per-point list; for example, a temperature of 25 with 100 points gives
                ' 100 entries of 25.
                For Each mdt As Common.Metadata In baseVariables
                    If mdt.Name = "NDataPoints" Then
                        rawNrPnts = CInt(mdt.Value)
                    Else
                        Dim ml As New MetadataValueList(mdt.Name)
                        For i As Integer = 0 To f.Count - 1
                            ml.Add(mdt.Value)
                        Next
                        metadataValueLists.Add(ml)
                    End If
                Next

                Dim rd As New EISRawData(f, zr, zi, metadataValueLists.ToArray())
                ' numberRows and f.Count come from the same stored count, so Automatic splitting
                ' receives the full point count.
                rd.SplitMode = If(rawNrPnts = 0, SplitMode.NumberOfPoints, SplitMode.Automatic)
                ' A nonzero count selects automatic splitting with that many points. A zero count
                ' falls back to splitting by the number of loaded points.
                rd.NoDatapointsPerSpectrum = If(rawNrPnts = 0, rd.Datapoints.Count, rawNrPnts)
                fr.RawData.Add(rd)

            End Using
        Catch ex As Exception
            AddLogMessage(ex)
        End Try


        Return fr
    End Function


    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Format of Zahner .ISM Files"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "ZahnerISM"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 7
        End Get
    End Property
End Class
End Namespace
