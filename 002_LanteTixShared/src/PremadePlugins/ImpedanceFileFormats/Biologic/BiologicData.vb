Imports System.IO
Imports System.Text

Namespace PremadePlugins.ImpedanceFileFormats.Biologic

    ''' <summary>
    ''' Contains a VMP data point with all fields handled (according to Biologic specs).
    ''' </summary>
    <DebuggerDisplay("f = {Freq} Cycle = {Cycle}")>
    Public Class MPRUniversal_Datapoint

        ''' <summary>
        ''' Frequency (Oscillation if oscillation scans are implemented in the future)
        ''' </summary>
        ''' <returns></returns>
        Public Property Freq As Double

        ''' <summary>
        ''' Indicates whether impedance data (Z) is available.
        ''' </summary>
        Public Property HasZ As Boolean

        ''' <summary>
        ''' Impedance (ohm) (when available)
        ''' </summary>
        ''' <returns></returns>
        Public Property Z As quasaNia.telnoVan.ComplexNumbers.Complex

        ''' <summary>
        ''' Indicates whether CE impedance data (Zce) is available.
        ''' </summary>
        Public Property HasCE As Boolean

        ''' <summary>
        ''' Counter electrode impedance (ohm) (when available) 
        ''' </summary>
        ''' <returns></returns>
        Public Property Zce As quasaNia.telnoVan.ComplexNumbers.Complex

        ''' <summary>
        ''' Indicates whether WECE data (Zwece) is available.
        ''' </summary>
        Public Property HasWECE As Boolean

        ''' <summary>
        ''' WECE impedance (ohm) (when available)
        ''' </summary>
        ''' <returns></returns>
        Public Property Zwece As quasaNia.telnoVan.ComplexNumbers.Complex

        ''' <summary>
        ''' Time start point (s)
        ''' </summary>
        ''' <returns></returns>
        Public Property Time As Double

        ''' <summary>
        ''' Voltage start point (V)
        ''' </summary>
        ''' <returns></returns>
        Public Property ECell As Double

        ''' <summary>
        ''' Current start point (amp)
        ''' </summary>
        ''' <returns></returns>
        Public Property Current As Double

        ''' <summary>
        ''' The cycle number in which this datapoint was measured
        ''' </summary>
        ''' <returns></returns>
        Public Property Cycle As Long

        ''' <summary>
        ''' Optional in later versions! Temperature (Celsius) of the TCU
        ''' </summary>
        ''' <returns></returns>
        Public Property TCUtemp As Double?

    End Class

    ''' <summary>
    ''' Biologic's MPR file format has chunks, each chunk having a tag.
    ''' This class models such a chunk
    ''' </summary>
    Public Class MPRUniversal_Module

        ''' <summary>
        ''' A ten-character ASCII string
        ''' </summary>
        ''' <returns></returns>
        Public Property Shortname As String

        ''' <summary>
        ''' A twenty-five-character ASCII string, open to user-editing
        ''' </summary>
        ''' <returns></returns>
        Public Property Longname As String

        ''' <summary>
        ''' Number of bytes in the data part
        ''' </summary>
        ''' <returns></returns>
        Public Property DataLength As Integer

        ''' <summary>
        ''' Version number of the data module
        ''' </summary>
        ''' <returns></returns>
        Public Property Version As Integer

        ''' <summary>
        ''' Date of the experiment
        ''' </summary>
        ''' <returns></returns>
        Public Property ExpDate As String

        ''' <summary>
        ''' Actual number of points (overwritten when ZIRA extension is present)
        ''' </summary>
        ''' <returns></returns>
        Public Property nPoints As Integer

        ''' <summary>
        ''' Number of columns
        ''' </summary>
        ''' <returns></returns>
        Public Property nCols As UInt16

        ''' <summary>
        ''' A list of columns (always ascending by tag)
        ''' </summary>
        ''' <returns></returns>
        Public Property Columns As List(Of MPRUniversal_Column)

        ''' <summary>
        ''' The points in this chunk
        ''' </summary>
        ''' <returns></returns>
        Public Property Points As List(Of MPRUniversal_ParsedPoint)

        ''' <summary>
        ''' True if columns with unknown tags have been found in this module.
        ''' </summary>
        ''' <returns></returns>
        Public Property HasInvalidColumns As Boolean

        ''' <summary>
        ''' These BiologicFields must be present in the columns of a EIS measurement!
        ''' </summary>
        Private ReadOnly MustHaves() As MPRUniversal_Column.BiologicFields = {
            MPRUniversal_Column.BiologicFields.freq,
            MPRUniversal_Column.BiologicFields.ReZ,
            MPRUniversal_Column.BiologicFields.ImZ,
            MPRUniversal_Column.BiologicFields.Zabs,
            MPRUniversal_Column.BiologicFields.Phase,
            MPRUniversal_Column.BiologicFields.ReZ_ce,
            MPRUniversal_Column.BiologicFields.ImZ_ce,
            MPRUniversal_Column.BiologicFields.Zabs_ce,
            MPRUniversal_Column.BiologicFields.Phase_ce,
            MPRUniversal_Column.BiologicFields.ReZ_we_ce,
            MPRUniversal_Column.BiologicFields.ImZ_we_ce,
            MPRUniversal_Column.BiologicFields.Zabs_we_ce,
            MPRUniversal_Column.BiologicFields.Phase_we_ce,
            MPRUniversal_Column.BiologicFields.z_cycle,
            MPRUniversal_Column.BiologicFields.cycle_number,
            MPRUniversal_Column.BiologicFields.Ns
        }

        ''' <summary>
        ''' These BiologicFields are optional.
        ''' </summary>
        Private ReadOnly Optionals() As MPRUniversal_Column.BiologicFields = {
            MPRUniversal_Column.BiologicFields.Ewe,
            MPRUniversal_Column.BiologicFields._Ewe_,
            MPRUniversal_Column.BiologicFields.time,
            MPRUniversal_Column.BiologicFields.I_mA,
            MPRUniversal_Column.BiologicFields._I_,
            MPRUniversal_Column.BiologicFields._I_2
        }

        ''' <summary>
        ''' Gets the length of a single entry of data in bytes.
        ''' </summary>
        ''' <returns></returns>
        Public Function GetDatapointLength() As Integer
            ' Sums FieldSize over all columns, including unknown and flag ones, because all of
            ' them take space in each frame. For example, double, double, float and byte give
            ' 8+8+4+1 = 21 bytes.
            Dim d = 0
            For Each c In Columns
                d += c.FieldSize
            Next
            Return d
        End Function

        Delegate Sub DoLog(s As String)

        Public Enum ParseResults
            Success
            InvalidVersion
            InvalidColumnType
            InvalidDataStructure
        End Enum

        ''' <summary>
        ''' Expects ms at the start of a module, with br reading from ms, because positions are
        ''' taken from ms and values from br. Non-data modules leave ms at the next module and
        ''' return Success with Columns and Points still Nothing.
        ''' </summary>
        Public Function Parse(ms As Stream, br As BinaryReader, userOptions As BiologicMPROptions, Log As DoLog) As ParseResults
            ' Reset on every call so a reused instance does not carry the flag over.
            HasInvalidColumns = False

            'For the top-level introduction we should not do partial reading
            ms.Seek(6, SeekOrigin.Current)

            Dim arrShortname(9) As Byte
            Dim arrLongname(24) As Byte
            br.Read(arrShortname, 0, 10)
            br.Read(arrLongname, 0, 25)
            ' The names keep any padding. Shortname is trimmed only for the comparison.
            Shortname = Encoding.ASCII.GetString(arrShortname)
            Longname = Encoding.ASCII.GetString(arrLongname)
            DataLength = br.ReadInt32()
            ' A DataLength of -1 marks the newer header layout. The real length follows as a
            ' second Int32, and one extra Int32 comes after Version.
            Dim isNewer = DataLength = -1
            If isNewer Then
                DataLength = br.ReadInt32()
            End If
            Version = br.ReadInt32()
            If isNewer Then 'Let's ignore this int32...
                br.ReadInt32()
            End If

            Dim arrED(7) As Byte
            br.Read(arrED, 0, 8)
            ' Eight ASCII characters, kept as text without parsing.
            ExpDate = Encoding.ASCII.GetString(arrED)

            Dim afterHeader = ms.Position

            ' We are only interested in the VMP data chunks. They have the same layout after some header modules.
            If Shortname.Trim() = "VMP data" Then
                Return ParseDataPart(ms, br, afterHeader, isNewer, userOptions, Log)
            Else
                'Let's skip the rest of this chunk and see if the next chunk has the data we need.
                ms.Seek(afterHeader, SeekOrigin.Begin)
                ' The skip relies on DataLength. A wrong length misplaces the start of the next
                ' module.
                ms.Seek(DataLength, SeekOrigin.Current)
                Return ParseResults.Success
            End If

        End Function

        Private Function ParseDataPart(ms As Stream, br As BinaryReader, AfterHeader As Long, isNewer As Boolean, userOptions As BiologicMPROptions, Log As DoLog) As ParseResults
            Dim baseOffset As Int32
            Dim ColTag As Int32

            ' The offset depends on the header layout and Version. Unknown versions are rejected
            ' before any column or point is read, so Columns and Points stay unset.
            If isNewer Then
                baseOffset = &H3EF
            Else
                Select Case Version
                    Case 0
                        baseOffset = 100
                    Case 2
                        baseOffset = &H195
                    Case 3
                        baseOffset = &H196
                    Case Else
                        ' No data, or unknown version
                        Log("Invalid MPR data module version: " & Version.ToString)
                        Return ParseResults.InvalidVersion
                End Select
            End If

            ' The column count is one byte in the old layout and UInt16 in the newer one.
            nPoints = br.ReadInt32
            If isNewer Then
                nCols = br.ReadUInt16
            Else
                nCols = br.ReadByte()
            End If
            Columns = New List(Of MPRUniversal_Column)

            ' Tags are one byte wide for old version 0 and UInt16 otherwise. The order of Columns
            ' is the order in which each point's fields are read.
            For i = 1 To nCols
                If isNewer = False AndAlso Version = 0 Then
                    ColTag = br.ReadByte
                ElseIf isNewer OrElse Version = 2 OrElse Version = 3 Then
                    ColTag = br.ReadUInt16
                End If

                Dim curCol = New MPRUniversal_Column
                curCol.Tag = ColTag
                curCol.SetTypeFromTag(userOptions)
                Columns.Add(curCol)
            Next

            'Here we check if data loss occurs with this column layout (EIS).
            'Some MPR plugins (old MPR and ATS) had a fixed column layout starting at $64.
            'In such a file, most essential data columns (up to ~Noise) could be unknown and shift positions, and produce garbage data at the end.
            Dim invalidCount As Integer = Columns.Where(Function(c) c.IsInvalid).Count
            Dim cutoff As Integer = -1
            If invalidCount > 0 Then
                Dim errMsg As New StringBuilder
                errMsg.Append("Invalid column tags: ")
                errMsg.Append(String.Join(", ", Columns.Where(Function(c) c.IsInvalid).Select(Function(c) c.Tag.ToString).ToArray))
                Log(errMsg.ToString)
                HasInvalidColumns = True
            Else
                HasInvalidColumns = False
            End If

            ' With zero or one unknown column no cutoff is set, so every column is stored and
            ' CheckColumnLayout accepts the layout.
            If invalidCount <= 1 Then
                cutoff = -1
            Else 'We are here if multiple invalid event columns are encountered. Then we try to limit parsing data points to the known points before scanning encounters the first unknown column (cutoff index).
                For i = 0 To Columns.Count - 1
                    If Columns(i).IsInvalid Then
                        cutoff = i
                        Exit For
                    End If
                Next
            End If

            If Not CheckColumnLayout(cutoff) Then
                Log("File contains multiple unknown data fields before all essential data.")
                Return ParseResults.InvalidDataStructure
            Else
                ' We have filtered columns that cause data loss. Now we can parse the data points.
                ms.Seek(AfterHeader + baseOffset, SeekOrigin.Begin)
                ' Points start at a fixed baseOffset from the end of the header, however many
                ' bytes the column tags took.
                Return ParseDataPoints(ms, br, baseOffset, cutoff, Log)

            End If
        End Function

        Private Function ParseDataPoints(ms As Stream, br As BinaryReader, BaseOffset As Integer, validCutoffColumn As Integer, Log As DoLog) As ParseResults
            Points = New List(Of MPRUniversal_ParsedPoint)
            Dim datapointLength As Integer = GetDatapointLength()

            Dim availableDataLength As Int32 = DataLength - BaseOffset
            ' Each frame spans every declared column, so the data part after baseOffset must hold
            ' exactly nPoints frames. For example, baseOffset 100 with 10 points of 21 bytes
            ' requires DataLength 310. With no columns datapointLength is 0 and Mod throws
            ' DivideByZeroException.
            If availableDataLength Mod datapointLength <> 0 OrElse datapointLength * nPoints <> availableDataLength Then
                ' The number of points in the VMP chunk does not match the chunk length after filtering invalid columns, or the data part is not a multiple of the point frames. Error!
                Return ParseResults.InvalidDataStructure
            End If

            ' Now we have a valid number of points and a valid percentage of lost columns, so we start reading the actual data
            For i As Integer = 1 To nPoints
                Dim curPoint = New MPRUniversal_ParsedPoint()
                curPoint.Data = New Dictionary(Of Integer, Object)

                Dim pColIndex As Integer = -1
                For Each pcol In Columns
                    pColIndex += 1
                    Dim res As Object = Nothing
                    'Modifier columns must be scanned bitwise and they are interpreted in a very special way (the other parsed information is stored in the parsedPoint object).

                    If pcol.Tag = 1 Then
                        ' Tag 1 is always read as one byte, whatever its declared type. Bits 0-1
                        ' give Mode, bits 2, 3, 4, 5 and 7 give the flags, and bit 6 is not used.
                        ' The value is never put into Data.
                        Dim _modifiers As Byte = br.ReadByte
                        curPoint.Mode = _modifiers And 3
                        curPoint.OxRed = (_modifiers And 4) > 0
                        curPoint.Err = (_modifiers And 8) > 0
                        curPoint.ControlChange = (_modifiers And 16) > 0
                        curPoint.NsChange = (_modifiers And 32) > 0
                        curPoint.CounterInc = (_modifiers And 128) > 0
                    Else
                        'Modifier columns can also be skipped by the clause below! They must not by dictionarized.
                        'Read the actual value according to the declared column type
                        Select Case pcol.ColumnType
                            Case MPRUniversal_Column.ColumnTypes.b_double
                                res = br.ReadDouble
                            Case MPRUniversal_Column.ColumnTypes.b_float
                                res = br.ReadSingle
                            Case MPRUniversal_Column.ColumnTypes.b_uint16
                                res = br.ReadUInt16
                            Case MPRUniversal_Column.ColumnTypes.b_uint32
                                res = br.ReadUInt32
                            Case MPRUniversal_Column.ColumnTypes.b_uint8
                                res = br.ReadByte
                            Case MPRUniversal_Column.ColumnTypes.b_flag
                                'Skip flag (meta) columns (they do not contribute to the result)
                                Continue For
                        End Select

                        ' Columns at or after the cutoff are still read so the stream stays
                        ' aligned with the next column and point, but their values are thrown
                        ' away.
                        If validCutoffColumn <> -1 AndAlso pColIndex >= validCutoffColumn Then
                            res = Nothing
                        End If

                        If Not res Is Nothing Then
                            ' Dictionary.Add throws ArgumentException if two columns share a tag.
                            curPoint.Data.Add(pcol.Tag, res)
                        End If
                    End If

                Next

                ' Only points whose tag 32 value is numeric and greater than zero are kept. A
                ' missing tag gives NaN, so that point is dropped while the stream still advances
                ' past its frame.
                Dim iVpre As Double = curPoint.GetDouble(32)
                If Not Double.IsNaN(iVpre) AndAlso iVpre > 0 Then
                    Points.Add(curPoint)
                End If
            Next

            ' Success is returned even when every point was filtered out and Points is empty.
            Return ParseResults.Success
        End Function

        'A valid BiologicMPR measurement file must contain these values (independently from whether the data is optional or not!)
        Private Function CheckColumnLayout(cutoff As Integer) As Boolean
            ' -1 means no cutoff, so no layout check is needed.
            If cutoff = -1 Then Return True

            Dim mh = MustHaves.Count - 1
            Dim miss(mh) As Boolean
            ' The range up to the cutoff is inclusive. Every MustHaves field must occur in it at
            ' least once, and repeated fields do no harm.
            For i = 0 To cutoff
                Dim c = Columns(i).BiologicField
                If MustHaves.Contains(c) Then
                    miss(Array.IndexOf(MustHaves, c)) = True
                End If
            Next
            Return miss.All(Function(x) x)

        End Function

    End Class
    ''' <summary>
    ''' One parsed frame. Data holds the values keyed by column tag, and the modifier properties
    ''' come from the tag 1 byte.
    ''' </summary>
    Public Class MPRUniversal_ParsedPoint

        ''' <summary>
        ''' Stores all data from the point. Index by field tag.
        ''' </summary>
        ''' <returns></returns>
        Public Property Data As Dictionary(Of Integer, Object)

        ''' <summary>
        ''' This is not stored in the points themselves. We read as a bitfield and this model stores everything distributed from the bitfields.
        ''' </summary>
        ''' <returns></returns>
        Public Property Mode As Byte

        ''' <summary>
        ''' This is not stored in the points themselves. We read as a bitfield and this model stores everything distributed from the bitfields.
        ''' </summary>
        ''' <returns></returns>
        Public Property OxRed As Boolean

        ''' <summary>
        ''' This is not stored in the points themselves. We read as a bitfield and this model stores everything distributed from the bitfields.
        ''' </summary>
        ''' <returns></returns>
        Public Property Err As Boolean

        ''' <summary>
        ''' This is not stored in the points themselves. We read as a bitfield and this model stores everything distributed from the bitfields.
        ''' </summary>
        ''' <returns></returns>
        Public Property ControlChange As Boolean

        ''' <summary>
        ''' This is not stored in the points themselves. We read as a bitfield and this model stores everything distributed from the bitfields.
        ''' </summary>
        ''' <returns></returns>
        Public Property NsChange As Boolean

        ''' <summary>
        ''' This is not stored in the points themselves. We read as a bitfield and this model stores everything distributed from the bitfields.
        ''' </summary>
        ''' <returns></returns>
        Public Property CounterInc As Boolean

        ''' <summary>
        ''' Safely gets a double value by Biologic Column Tag number.
        ''' Returns Double.NaN if the key does not exist, or if the value stored with that key is not convertible to a double type.
        ''' </summary>
        ''' <param name="Tag">The Biologic tag column to be requested.</param>
        ''' <returns></returns>
        Public Function GetDouble(Tag As Integer) As Double
            If Data.ContainsKey(Tag) Then
                Dim t = Data(Tag).GetType
                ' Only these numeric types convert. Any other stored type gives NaN, the same as a
                ' missing tag.
                If t Is GetType(Double) OrElse t Is GetType(Single) OrElse t Is GetType(UInt32) OrElse t Is GetType(UInt16) OrElse t Is GetType(Byte) Then
                    Return CDbl(Data(Tag))
                Else
                    Return Double.NaN
                End If
            Else
                Return Double.NaN
            End If
        End Function

        Public Function HasValue(Tag As Integer) As Boolean
            Return Data.ContainsKey(Tag)
        End Function

    End Class

End Namespace
