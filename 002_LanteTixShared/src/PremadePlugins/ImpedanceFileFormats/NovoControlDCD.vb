' Imports a binary dielectric measurement file with a fixed-position header and turns its
' capacitance rows into impedance data. IdentifyFile checks a 22-byte text signature followed by
' two version bytes. GetData first takes setup constants from fixed offsets through
' GetBaseVariables, which calls GetNFreqs to count the points per spectrum. It then reads a chain
' of value lists, one per swept variable, names each list from a code table at offset 156, and
' reads the measured rows. Each row is paired with sweep values through an odometer-style index,
' converted from capacitance to impedance, and returned as one EISRawData.
Imports System.IO
Imports System.Math
Imports System.Text
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports quasaNia.telnoVan.ComplexNumbers

Namespace PremadePlugins.ImpedanceFileFormats
    Public Class NovoControlDCD
        Inherits LanteTixPlugin_FileFormat

        'Class to import data from Novocontrol .dcd files
        'includes frequency dependent data and constants such as the size of the resonator plates

        Public Overrides Function IdentifyFile(input As System.IO.Stream) As Boolean

            ' Any exception, such as from a short or unreadable stream, counts as not matching.
            Try
                input.Seek(0, SeekOrigin.Begin)
                Using srb As BinaryReader = New BinaryReader(input)
                    ' Files shorter than 27 bytes are rejected before anything is read.
                    If input.Length < 27 Then
                        srb.Close()
                        Return False
                    End If

                    ' The first 22 bytes are decoded with the system default encoding and compared
                    ' with the signature text.
                    Dim b() As Byte = srb.ReadBytes(22)

                    'Check the filetype(Term "NOVOCONTROL DC-RESULTS")
                    If Encoding.Default.GetString(b) = "NOVOCONTROL DC-RESULTS" Then
                        input.Seek(22, SeekOrigin.Begin)
                        'Check the version
                        If srb.ReadByte = &HDE Then
                            If srb.ReadByte = 2 Then
                                Return True
                            Else
                                Return False
                            End If
                        End If
                    End If

                End Using
            Catch ex As Exception
                Return False
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Moves the reader past the signature and the two version bytes and returns 0, so callers
        ''' use every fixed offset exactly as written.
        ''' </summary>
        Private Function GetAddiOffset(br As BinaryReader) As Integer
            br.BaseStream.Seek(22, SeekOrigin.Begin)
            br.ReadByte()
            br.ReadByte()
            Return 0
        End Function

        ''' <summary>
        ''' Reads setup constants as 4-byte floats from fixed offsets. A read failure is swallowed,
        ''' and the entries gathered up to that point are returned. Callers must therefore check for
        ''' keys and not assume all five exist.
        ''' </summary>
        Private Function GetBaseVariables(ByRef br As BinaryReader, AddiOffset As Integer) As Dictionary(Of String, Double)
            Dim res As New Dictionary(Of String, Double)
            Try
                'Get the constants of the measurement setup
                br.BaseStream.Seek(50 + AddiOffset, SeekOrigin.Begin)
                res.Add("ACVoltage", br.ReadSingle)

                br.BaseStream.Seek(132 + AddiOffset, SeekOrigin.Begin)
                res.Add("DCVoltage", br.ReadSingle)

                br.BaseStream.Seek(116 + AddiOffset, SeekOrigin.Begin)
                ' The value at 116 is treated as a diameter. For example, 0.02 gives radius 0.01
                ' and area π·0.0001 ≈ 3.14e-4.
                Dim rad As Double = br.ReadSingle / 2.0
                Dim area As Double = rad ^ 2 * PI
                res.Add("Area", area)

                br.BaseStream.Seek(120 + AddiOffset, SeekOrigin.Begin)
                res.Add("Thickness", br.ReadSingle)

                ' NDataPoints is added last, so it is present only when all earlier reads
                ' succeeded.
                res.Add("NDataPoints", GetNFreqs(br, AddiOffset))

            Catch ex As Exception
            End Try
            Return res
        End Function

        ''' <summary>
        ''' Returns the length of the chain list whose sweep code marks frequency, which is the
        ''' number of frequency points per spectrum. It returns -1 when no such code exists and 0
        ''' when reading fails.
        ''' </summary>
        Private Shared Function GetNFreqs(ByRef br As BinaryReader, AddiOffset As Integer) As Integer
            Dim Steps As Integer
            Try

                br.BaseStream.Seek(170 + AddiOffset, SeekOrigin.Begin)
                Dim chainOffset As Int16 = br.ReadInt16
                ' The Int16 at 170 shifts where the list chain begins. For example,
                ' chainOffset 10 gives start 188.
                Dim start As Integer = 176 + AddiOffset + chainOffset + 2

                'Get the Pointerlists of the Chained Lists
                'Get the schemes of the index-Control data
                Dim chainedLists As New List(Of List(Of Single))
                br.BaseStream.Seek(start, SeekOrigin.Begin)
                Dim iccount As Integer
                Dim Value As Single
                Dim iccount2 As Integer
                ' Each chain entry is an Int32 count, an Int32 that is not used, and then count
                ' 4-byte floats. An Int16 equal to 400 after the entry means another entry
                ' follows.
                Do
                    Dim chainValues As New List(Of Single)
                    iccount = br.ReadInt32
                    iccount2 = br.ReadInt32
                    ' A count larger than the remaining bytes allow is rejected before reading.
                    ' The exception lands in the Catch below and yields 0.
                    If iccount > (br.BaseStream.Length - br.BaseStream.Position) \ 4 Then
                        Throw New EndOfStreamException()
                    End If
                    For i = 1 To iccount
                        Value = br.ReadSingle
                        chainValues.Add(Value)
                    Next
                    chainedLists.Add(chainValues)
                    ' Or evaluates both sides, so the Int16 marker is consumed every time. The
                    ' loop also stops when at most one byte remains.
                    If Not br.ReadInt16 = 400 Or br.BaseStream.Position >= br.BaseStream.Length - 1 Then
                        Exit Do
                    End If
                Loop

                Dim tmp = br.BaseStream.Position
                ' The code table at 156 holds one Int16 per chain list, in the same order as the
                ' lists.
                br.BaseStream.Seek(156 + AddiOffset, SeekOrigin.Begin)
                Steps = 0
                Dim str As New List(Of Integer)

                ' Code 1 is the only code mapped to 0, and the search below treats 0 as frequency.
                ' GetData likewise names code 1 'Frequency'.
                For i = 1 To chainedLists.Count
                    Dim curr As Integer = br.ReadInt16
                    If curr = 0 Then
                        str.Add(3)
                        Continue For
                    End If
                    If curr = 1 Then
                        str.Add(0)
                        Continue For
                    End If
                    If curr = 2 Then
                        str.Add(1)
                        Continue For
                    End If
                    If curr = 3 Then
                        str.Add(16)
                        Continue For
                    End If
                    If curr = 4 Then
                        str.Add(2)
                        Continue For
                    End If
                    If curr = 5 Then
                        str.Add(6)
                        Continue For
                    End If
                    If curr = 6 Then
                        str.Add(4)
                        Continue For
                    End If
                    If curr = 7 Then
                        str.Add(5)
                        Continue For
                    End If
                    If curr = 8 Then
                        str.Add(-1)
                    End If
                Next

                If Not str.Contains(0) Then
                    Return -1
                End If

                ' Finds the first list whose code mapped to 0. For example, codes 0 and 1 map to 3
                ' and 0, so freqCode is 1 and the second list's length is the point count.
                Dim freqCode As Integer = 0
                Do While freqCode < str.Count AndAlso str(freqCode) <> 0
                    freqCode += 1
                Loop
                Dim tmplist As List(Of Single) = chainedLists(freqCode)
                Dim VardataListSize As Integer = tmplist.Count
                Steps = VardataListSize
            Catch
                Return 0
            End Try
            Return Steps
        End Function


        ''' <summary>
        ''' Builds one named array per sweep variable plus ZReal, ZImag, CReal and CImag, each with
        ''' one slot per measured row. It may then regroup the arrays by harmonic before wrapping
        ''' them in EISRawData.
        ''' </summary>
        Public Overrides Function GetData(input As System.IO.Stream) As LanteTix_SDK.Common.FileFormat.FileFormatResult

            Dim res As New Dictionary(Of String, Double())
            'read the value data into array mess

            Dim svdata As New Dictionary(Of String, Double)
            Dim str As New List(Of String)


            Using readbin As BinaryReader = New BinaryReader(input)
                ' GetBaseVariables moves the reader to its own offsets, so the position left by
                ' GetAddiOffset does not matter here.
                Dim addioffset As Integer = GetAddiOffset(readbin)

                svdata = GetBaseVariables(readbin, addioffset)


                'Get the pointerlist
                input.Seek(170 + addioffset, SeekOrigin.Begin)
                ' The chain of sweep-value lists is read the same way as in GetNFreqs. The two
                ' readers must stay in step if the layout changes.
                Dim chainOffset As Int16 = readbin.ReadInt16
                Dim start As Integer = 176 + addioffset + chainOffset + 2

                'Get the pointerlists of the chained lists
                'Get the schemes of the index-Control data
                Dim chainedLists As New List(Of List(Of Single))
                input.Seek(start, SeekOrigin.Begin)
                Dim iccount As Integer
                Dim Value As Single
                Dim iccount2 As Integer
                Do
                    Dim chainValues As New List(Of Single)
                    iccount = readbin.ReadInt32
                    iccount2 = readbin.ReadInt32
                    If iccount > (input.Length - input.Position) \ 4 Then
                        Throw New EndOfStreamException()
                    End If
                    For i = 1 To iccount
                        Value = readbin.ReadSingle
                        chainValues.Add(Value)
                    Next
                    chainedLists.Add(chainValues)
                    If Not readbin.ReadInt16 = 400 Or input.Position >= input.Length - 1 Then
                        Exit Do
                    End If
                Loop

                ' tmp keeps the position just after the chain; the data section is located
                ' relative to it.
                Dim tmp = input.Position
                input.Seek(156 + addioffset, SeekOrigin.Begin)

                ' An unrecognised code gets a name such as 'Unknown3', so each list still has its
                ' own key in res.
                For i = 1 To chainedLists.Count
                    Dim curr As Integer = readbin.ReadInt16
                    If curr = 0 Then
                        str.Add("Temperature")
                        Continue For
                    End If
                    If curr = 1 Then
                        str.Add("Frequency")
                        Continue For
                    End If
                    If curr = 2 Then
                        str.Add("DCVoltage")
                        Continue For
                    End If
                    If curr = 3 Then
                        str.Add("Time")
                        Continue For
                    End If
                    If curr = 4 Then
                        str.Add("ACVoltage")
                        Continue For
                    End If
                    If curr = 5 Then
                        str.Add("Harmonics")
                        Continue For
                    End If
                    If curr = 6 Then
                        str.Add("DCCurrent")
                        Continue For
                    End If
                    If curr = 7 Then
                        str.Add("ACCurrent")
                        Continue For
                    End If
                    If curr = 8 Then
                        str.Add("FreeVariable")
                        Continue For
                    End If
                    str.Add("Unknown" & i)
                Next


                ' Without a frequency list no impedance can be computed, so an empty result is
                ' returned.
                If Not str.Contains("Frequency") Then Return New FileFormatResult

                ' The data section is searched from 130 bytes after the chain. Blocks marked 385
                ' are skipped: each is an Int32 byte length, an Int16, then that many bytes.
                input.Seek(tmp + 130, SeekOrigin.Begin)

                Dim prim As Int16 = readbin.ReadInt16()
                While prim = 385
                    Dim tmp2 As Int32 = readbin.ReadInt32()
                    Dim tmp3 As Int16 = readbin.ReadInt16()
                    For i = 1 To tmp2
                        Dim tmp5 As Byte = readbin.ReadByte()
                    Next
                    prim = readbin.ReadInt16()
                End While

                ' The next marker must be 386, and the marker after the two sizes must be 397.
                ' Otherwise the method returns Nothing, not an empty result.
                If prim <> 386 Then
                    'incompatible format
                    Return Nothing
                End If

                'reading the data array indicator
                Dim matvSize As Int32 = readbin.ReadInt32()
                ' matvSize is the number of rows to read, and data2sizeOs is the number of floats
                ' in each row.
                Dim data2sizeOs As Int32 = readbin.ReadInt32()
                prim = readbin.ReadInt16()
                If prim <> 397 Then
                    'incompatible data block
                    Return Nothing
                End If

                'this will not be needed further on
                Dim tmpi As Int32 = readbin.ReadInt32()
                Dim tmps As Int16 = readbin.ReadInt16()
                ' The row width must be positive and fit in the remaining bytes, which limits the
                ' size of each row array.
                If data2sizeOs <= 0 OrElse data2sizeOs > (input.Length - input.Position) \ 4 Then
                    'incompatible data block
                    Return Nothing
                End If
                Dim allreadlines As New List(Of Single())
                'now read actual data
                Do

                    Dim readline(data2sizeOs - 1) As Single
                    For y = 1 To data2sizeOs
                        Dim tmpvalue As Single = readbin.ReadSingle()
                        readline(y - 1) = tmpvalue
                    Next
                    allreadlines.Add(readline)
                    ' Reading stops after matvSize rows or when at most one byte is left, so a
                    ' short file gives fewer rows than announced.
                    If allreadlines.Count >= matvSize Or input.Position >= input.Length - 1 Then
                        Exit Do
                    End If
                Loop

                ' Closing the reader also closes input. Everything below works only on the rows
                ' already read.
                readbin.Close()

                'now allreadlines holds all mat-V-lines
                'import it as global as well the local arrays
                Dim readindex As Integer = 0
                'At first
                For i = 0 To chainedLists.Count - 1
                    ' Each sweep variable gets an array as long as the number of rows read. Slots
                    ' that are never written stay 0.
                    Dim lst(allreadlines.Count - 1) As Double

                    res.Add(str(i), lst)
                Next

                Dim fl(allreadlines.Count - 1) As Double
                res.Add("ZReal", fl)
                Dim fl2(allreadlines.Count - 1) As Double
                res.Add("ZImag", fl2)
                Dim fl3(allreadlines.Count - 1) As Double
                res.Add("CReal", fl3)
                Dim fl4(allreadlines.Count - 1) As Double
                res.Add("CImag", fl4)
                ' indexer holds the current position in each chain list and works like an
                ' odometer, with list 0 turning fastest.
                Dim indexer(chainedLists.Count - 1) As Integer
                'read each matV-line
                '
                ' Loop over all spectra to extract frequency dependent data (Temperature/Frequency/DC Voltage/ etc.)
                '
                Do
                    'at first read the values of the index-dependend campaign data
                    For i As Integer = 0 To chainedLists.Count - 1
                        ' For the current row, each sweep variable takes the value its list holds
                        ' at the current odometer position.
                        res(str(i))(readindex) = chainedLists(i)(indexer(i))
                    Next

                    ' Get correct (negative) capacitance 
                    Dim omega As Double = 2 * Math.PI * res.Item("Frequency")(readindex)
                    ' Column 0 is used as the real capacitance, and column 1 becomes the imaginary
                    ' part as -1/(ω·raw). The impedance is Z = 1/(jω·(ReC + j·ImC)). Example: f =
                    ' 1/(2π) gives ω = 1; with ReC = 1 and raw = 1, ImC = -1 and Z = 1/(1 + j) =
                    ' 0.5 - 0.5j.
                    Dim ReC As Double = allreadlines(readindex)(0)
                    Dim ImRaw As Double = allreadlines(readindex)(1)
                    Dim ImC As Double = -1 / (omega * ImRaw)
                    Dim Z As Complex = 1 / New Complex(-omega * ImC, omega * ReC)
                    res.Item("ZReal")(readindex) = Z.Real
                    res.Item("ZImag")(readindex) = Z.Imaginary
                    res.Item("CReal")(readindex) = ReC
                    res.Item("CImag")(readindex) = ImC

                    'and, if the lower index has got a full cycle of campaign data
                    'proceed infinitely
                    indexer(0) += 1
                    ' Carries ripple upward: a list index that reached the list length resets to 0
                    ' and advances the next index. Example with 3 frequencies and 2 temperatures:
                    ' positions run (0,0), (1,0), (2,0), (0,1), (1,1), (2,1), then (0,2).
                    Dim maxindex As Int32 = indexer.Count - 1

                    For i = 0 To maxindex - 1
                        'at first, check if the lowest index is full
                        If indexer(i) = chainedLists(i).Count Then
                            'if so, set it to 0 and increment the next one
                            indexer(i + 1) += 1
                            indexer(i) = 0
                        End If
                    Next

                    'now, to be safe for the case that some campaigndata has a lower index usage
                    'than others (ex: Var1 Start3 -3 3 and Var2 -5 3 5), check
                    'the highest index has reached its limit. If not then either a cyclic mistake
                    'in MeIS occurred, or the highest index gained full size before the loweset
                    Dim fullCycle As Boolean = True
                    ' When the last index reaches its list length, every combination has been
                    ' visited and the loop ends. In the example above this happens after the sixth
                    ' row.
                    If indexer(maxindex) < chainedLists(chainedLists.Count - 1).Count Then
                        fullCycle = False
                    End If

                    If fullCycle Then Exit Do

                    'exit the loop if the allreadline-list is fully readen and normally incremented
                    readindex += 1
                    ' Otherwise the loop ends when readindex reaches the announced row count or
                    ' the number of rows actually read.
                    If readindex = matvSize OrElse readindex >= allreadlines.Count Then Exit Do

                Loop

            End Using

            'convert variable harmonic frequencies of different DC voltages/temperatures etc. into separate (correct) spectra
            If (res.ContainsKey("Harmonics") AndAlso res.ContainsKey("Frequency")) Then
                ' Reorders each block of nHarmonics × nFrequencies rows so that all frequencies of
                ' one harmonic sit together. The source index is nFreq·nHarmonics + nHarm + block
                ' start, with nFreq turning fastest. For 2 harmonics and 3 frequencies, output
                ' rows 0–5 take rows 0, 2, 4, 1, 3, 5.
                Dim harmonics As Double() = res.Item("Harmonics")
                Dim nHarmonics As Integer = harmonics.Select(Function(d) d).Distinct().Count()
                Dim frequencies As Double() = res.Item("Frequency")
                Dim nFrequencies As Integer = frequencies.Select(Function(d) d).Distinct().Count()
                Dim nHarm As Integer = 0
                Dim nFreq As Integer = 0
                Dim nSpectrum As Integer = 0
                Dim res2 As New Dictionary(Of String, Double())
                For Each varKey In res.Keys
                    ' res2 gets new arrays of the same lengths, so every key, including the
                    ' impedance and capacitance arrays, is reordered the same way.
                    res2.Add(varKey, New Double(res(varKey).Count - 1) {})
                Next
                For i As Integer = 0 To res.Item("Harmonics").Count - 1
                    Dim index As Integer = nFreq * nHarmonics + nHarm + nSpectrum
                    nFreq += 1
                    If nFreq = nFrequencies Then
                        nFreq = 0
                        nHarm += 1
                    End If
                    If nHarm = nHarmonics Then
                        nHarm = 0
                        nSpectrum += nHarmonics * nFrequencies
                    End If
                    For Each varKey In res.Keys
                        res2(varKey)(i) = res(varKey)(index)
                    Next
                Next
                res = res2
            End If

            ' Frequency, ZReal and ZImag exist at this point, because a file without a frequency
            ' list returned earlier.
            Dim f As Double() = res("Frequency")
            Dim zr As Double() = res("ZReal")
            Dim zi As Double() = res("ZImag")

            Dim n As Integer = f.Count
            Dim MetadataValues As New List(Of LanteTix_SDK.Common.FileFormat.MetadataValueList)
            ' Only these sweep variables become metadata, and the Harmonics array is stored under
            ' 'Harmonic'. Time, the currents and the capacitance arrays are not passed on.
            If res.ContainsKey("Temperature") Then MetadataValues.Add(GetMetadataValueList("Temperature", res("Temperature")))
            If res.ContainsKey("DCVoltage") Then MetadataValues.Add(GetMetadataValueList("DCVoltage", res("DCVoltage")))
            If res.ContainsKey("ACVoltage") Then MetadataValues.Add(GetMetadataValueList("ACVoltage", res("ACVoltage")))
            If res.ContainsKey("Harmonics") Then MetadataValues.Add(GetMetadataValueList("Harmonic", res("Harmonics")))
            If res.ContainsKey("FreeVariable") Then MetadataValues.Add(GetMetadataValueList("FreeVariable", res("FreeVariable")))

            ' Each setup constant is repeated n times so that its metadata list has one value per
            ' data point, like the per-point arrays.
            For Each key As String In svdata.Keys
                If key <> "NDataPoints" Then MetadataValues.Add(GetMetadataValueList(key, svdata(key), n))
            Next

            Dim rd As New EISRawData(f, zr, zi, MetadataValues.ToArray())
            ' With a point count, the raw data is split into spectra of that many points. Without
            ' one, splitting is left to SplitMode.Automatic.
            If svdata.ContainsKey("NDataPoints") Then
                rd.SplitMode = SplitMode.NumberOfPoints
                rd.NoDatapointsPerSpectrum = CInt(svdata("NDataPoints"))
            Else
                rd.SplitMode = SplitMode.Automatic
            End If

            Dim frm As New LanteTix_SDK.Common.FileFormat.FileFormatResult
            frm.RawData.Add(rd)

            Return frm
        End Function

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Format of Novocontrol .DCD Files"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "NovocontrolDCD"
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 5
            End Get
        End Property

        Private Shared Function GetMetadataValueList(name As String, values As IList(Of Double)) As MetadataValueList
            Return New MetadataValueList(name, values)
        End Function

        ''' <summary>
        ''' Builds a list of count copies of value. A count of 0 or less gives an empty list.
        ''' </summary>
        Private Shared Function GetMetadataValueList(name As String, value As Double, count As Integer) As MetadataValueList
            Dim list As MetadataValueList = New MetadataValueList(name)
            For ip = 0 To count - 1
                list.Add(value)
            Next
            Return list
        End Function

    End Class


End Namespace
