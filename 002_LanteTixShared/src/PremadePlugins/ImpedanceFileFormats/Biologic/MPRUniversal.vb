Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Text
Imports quasaNia.telnoVan
Imports quasaNia.telnoVan.ComplexNumbers
Imports LanteTix_SDK.Common
Imports System.IO.Compression
Imports LanteTix_Shared.Functions
Imports System.Configuration
Imports System.Security.AccessControl
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats.Biologic

Public Class MPRUniversal
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_FileFormat

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return -10
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Reads Biologic MPR files in a universal fashion"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "BiologicMPR Universal"
        End Get
    End Property

    Public Overrides Function IdentifyFile(input As Stream) As Boolean
        Dim header(21) As Byte
        input.Read(header, 0, 22)
        Dim moduleSeparator As Integer = input.ReadByte()

        Dim moduleShortname(24) As Byte 'Shortname is 25 bytes long
        input.Read(moduleShortname, 0, 25)
        Dim remainingMinorHeader(3) As Byte
        input.Read(remainingMinorHeader, 0, 4)

        Dim bioLogicText As String = Encoding.ASCII.GetString(header)

        ' Besides the magic text and the 0x1A separator, the 25 shortname bytes must all be spaces
        ' and the next 4 bytes must all be zero.
        If bioLogicText = "BIO-LOGIC MODULAR FILE" AndAlso moduleSeparator = &H1A Then
            'Second condition: the module shortname must be blank and the remaining minor header all zeroes.
            If Not moduleShortname.Any(Function(b) b <> &H20) Then
                If Not remainingMinorHeader.Any(Function(b) b <> &H0) Then
                    Return True
                End If
            End If
        End If

        Return False
    End Function

    Public Overrides Function GetData(input As Stream) As FileFormatResult
        Dim biologicOptions As BiologicMPROptions = GetOptions()
        Dim allModules As New List(Of MPRUniversal_Module)
        Dim buffer As New List(Of Byte)
        ' Disposing the BinaryReader also closes input, so the modules must hold their points in
        ' memory after this block.
        Using binary As New BinaryReader(input)
            Try
                ' If GetModules throws, allModules keeps its empty list, even if some modules were
                ' already parsed. The file then yields an empty result.
                allModules = GetModules(input, binary, biologicOptions)
            Catch ex As Exception
                AddLogMessage($"Biologic MPR exception: {ex.Message}")
            End Try
        End Using

        'Now grab the first galvanostat module
        Dim dataModule As MPRUniversal_Module = (From m In allModules Where m.Shortname.Trim() = "VMP data").FirstOrDefault()

        If dataModule Is Nothing Then
            Return New FileFormatResult
        End If

        If dataModule.HasInvalidColumns Then
            AddLogMessage("Data module contained unknown columns, assumed size of 4 per field.")
        End If

        Dim dataPoints As List(Of MPRUniversal_Datapoint) = GetDataPoints(dataModule, biologicOptions)
        If dataPoints.Count = 0 Then
            Return New FileFormatResult
        End If
        Dim result As New FileFormatResult
        ' Only the first point's flags decide which pairings are exported.
        Dim testPoint As MPRUniversal_Datapoint = dataPoints(0)
        If testPoint.HasZ Then
            Dim specs As List(Of ImpedanceSpectrum) = SplitData(dataPoints, Function(p) p.Z, biologicOptions)
            For Each spec In specs
                ' FreeVariable2 marks the pairing: 1 for WE/RE, 2 for CE/RE, 3 for WE/CE.
                spec.Metadata.SetOrCreate("FreeVariable2", 1.0)
                spec.Datasource = "WE/RE Spectrum"
            Next
            result.Spectra.AddRange(specs)
        End If
        If testPoint.HasCE Then
            Dim specs As List(Of ImpedanceSpectrum) = SplitData(dataPoints, Function(p) p.Zce, biologicOptions)
            For Each spec In specs
                spec.Metadata.SetOrCreate("FreeVariable2", 2.0)
                spec.Datasource = "CE/RE Spectrum"
            Next
            result.Spectra.AddRange(specs)
        End If
        If testPoint.HasWECE Then
            Dim specs As List(Of ImpedanceSpectrum) = SplitData(dataPoints, Function(p) p.Zwece, biologicOptions)
            For Each spec In specs
                spec.Metadata.SetOrCreate("FreeVariable2", 3.0)
                spec.Datasource = "WE/CE Spectrum"
            Next
            result.Spectra.AddRange(specs)
        End If
        ' Releases the point lists once the spectra have been built, because the raw module points
        ' are no longer needed.
        dataPoints.Clear()
        dataPoints = Nothing
        dataModule.Points.Clear()

        Return result
    End Function

    Private Delegate Function SelectValue(point As MPRUniversal_Datapoint) As Complex
    Private Function SplitData(datapoints As List(Of MPRUniversal_Datapoint), ZSelect As SelectValue, userOptions As BiologicMPROptions) As List(Of ImpedanceSpectrum)
        Dim output As New List(Of ImpedanceSpectrum)
        If datapoints.Count < 2 Then
            Return output
        End If

        Dim subset As New List(Of MPRUniversal_Datapoint)
        '=====
        'Since Biologic MPRs give us no clear start or endpoint (no "start logging" or "stop logging", we have to find our own proxy values)
        'First, in Biologic files, there may be data in the file but the file may not change logging processes if the sampling rate is too low. So data will be presented as a low sampling rate signal on the frequency plane suddenly shooting up to a high sampling rate figure.
        'We need to split this kind of data into separate sets, and the best indicator for this is changes in which the frequency reverses direction.
        'Also, Biologic files log data throughout the #entire experiment#, not per-technique. This means that if you change from, say, CCA to EIS, you'll still have logged room voltages on your impedance spectra.
        'To get around this, we split the data on changes in logging groups (WE current, cycle number, x cycle, etc.) as well.

        Dim prevFreqDelta As Integer = Math.Sign(datapoints(1).Freq - datapoints(0).Freq)
        Dim prevCycle As Long = datapoints(0).Cycle
        subset.Add(datapoints(0))
        Dim prevChanged As Boolean = False

        ' Splits when the sweep direction changes, but not on the step right after a split, so the
        ' first step of a new sweep is not cut off as its own one-point spectrum. A change of
        ' Cycle always splits. Example: frequencies 100, 50, 10, 1000, 500 give steps -, -, +, -.
        ' The split at 10→1000 closes {100, 50, 10}, and 1000→500 does not split again. Equal
        ' neighbouring frequencies give a sign of 0, which also counts as a direction change.
        For i As Integer = 1 To datapoints.Count - 1

            Dim point As MPRUniversal_Datapoint = datapoints(i - 1)
            Dim nextPoint As MPRUniversal_Datapoint = datapoints(i)

            ' Math.Sign throws on NaN, so this relies on GetDataPoints never producing a point
            ' with a NaN frequency.
            Dim freqDelta As Integer = Math.Sign(nextPoint.Freq - point.Freq)
            ' A Cycle of -1 (no split tag) stays constant, so only frequency direction splits the
            ' data.
            Dim cycleNum As Long = nextPoint.Cycle

            If (Not prevChanged AndAlso Not freqDelta = prevFreqDelta) OrElse Not cycleNum = prevCycle Then
                output.Add(GetSpectrum(subset, ZSelect))
                subset.Clear()
                prevChanged = True
            Else
                prevChanged = False
            End If
            subset.Add(nextPoint)
            prevFreqDelta = freqDelta
            prevCycle = nextPoint.Cycle
        Next

        If subset.Count > 0 Then
            output.Add(GetSpectrum(subset, ZSelect))
        End If

        Return output
    End Function

    Private Function GetSpectrum(points As IList(Of MPRUniversal_Datapoint), zSelect As SelectValue) As ImpedanceSpectrum
        Dim spectrum As New ImpedanceSpectrum
        Dim data As New List(Of EISDatapoint)
        Dim cellvoltages As New List(Of Double)
        Dim tstamps As New List(Of Double)
        Dim currents As New List(Of Double)
        Dim temperatures As New List(Of Double)
        For Each point In points
            Dim Zpoint As Complex = zSelect.Invoke(point)
            ' Points whose selected impedance is NaN are skipped. This also skips their time,
            ' current, voltage and temperature, so the averages cover only the points that were
            ' kept.
            If Double.IsNaN(Zpoint.Real) OrElse Double.IsNaN(Zpoint.Imaginary) Then
                Continue For
            End If
            data.Add(New EISDatapoint(point.Freq, Zpoint.Real, Zpoint.Imaginary))
            tstamps.Add(point.Time)
            currents.Add(point.Current)
            cellvoltages.Add(point.ECell)
            If point.TCUtemp.HasValue Then
                temperatures.Add(point.TCUtemp.Value)
            End If
        Next
        Dim avgVoltage As Double = cellvoltages.Where(Function(d) Not Double.IsNaN(d)).Average()
        Dim avgTstamp As Double = tstamps.Where(Function(d) Not Double.IsNaN(d)).Average()
        Dim avgCurrent As Double = currents.Where(Function(d) Not Double.IsNaN(d)).Average()
        spectrum.Data.AddRange(data)
        spectrum.Metadata.SetOrCreate("DCVoltage", avgVoltage)
        spectrum.Metadata.SetOrCreate("Time", avgTstamp)
        spectrum.Metadata.SetOrCreate("Current", avgCurrent)
        ' Temperature is written only when at least one point has a non-NaN TCU value.
        If temperatures.Count > 0 AndAlso temperatures.Any(Function(d) Not Double.IsNaN(d)) Then
            Dim avgTemp As Double = temperatures.Where(Function(d) Not Double.IsNaN(d)).Average()
            spectrum.Metadata.SetOrCreate("Temperature", avgTemp)
        End If
        Return spectrum
    End Function

    ''' <summary>
    ''' Searches for (presumably) a name of a module or the name + text within. Does not extract modules.
    ''' Data pointed to should be an offset of between 14 and 16 bytes before the start of the module.
    ''' </summary>
    ''' <remarks></remarks>
    Private Shared Function SearchFor(ms As Stream, pattern As Byte()) As Long
        'Search in a readable manner by looking for the first byte, then checking if the following bytes match up with the pattern.
        'Upon failure to match, seek to one position past the start of where the first byte was found and continue searching.
        'The position check after each non-matching byte ensures we don't run off the end of the file.

        If ms.Position >= ms.Length Then
            Return -1
        End If

        Do
            Dim nextInput As Integer = ms.ReadByte()
            While nextInput <> pattern(0)
                If ms.Position >= (ms.Length - pattern.Length) Then
                    Return -1
                End If
                nextInput = ms.ReadByte()
            End While
            Dim lastPos As Long = ms.Position
            For i As Integer = 1 To pattern.Length - 1
                nextInput = ms.ReadByte()
                If nextInput <> pattern(i) Then
                    ms.Seek(lastPos, SeekOrigin.Begin)
                    GoTo contLoop  'This is one of the few places where GoTo makes the code easier to read. Forgive me.
                End If
            Next
            'If we get here, the full pattern has matched up.
            Return lastPos - 1
contLoop:
        Loop
    End Function

    Private Function GetModules(input As Stream, br As BinaryReader, userOptions As BiologicMPROptions) As List(Of MPRUniversal_Module)
        ' Skips the 52 header bytes that IdentifyFile checks (22 + 1 + 25 + 4).
        input.Seek(52, SeekOrigin.Begin)
        Dim pattern As Byte() = Encoding.ASCII.GetBytes("MODULE")
        Dim mods As New List(Of MPRUniversal_Module)
        Dim nextPos As Long = 0
        Do
            'After finding a start string, populate a module, then seek for the next module.
            nextPos = SearchFor(input, pattern)
            If nextPos = -1 Then
                Exit Do
            End If
            ' Rewinds to the tag so that Parse starts at the module's first byte. Parse must leave
            ' the stream past nextPos, otherwise the next search finds the same tag again.
            input.Seek(nextPos, SeekOrigin.Begin)
            Dim nextModule As New MPRUniversal_Module()
            Dim parseResult = nextModule.Parse(input, br, userOptions, AddressOf AddLogMessage)
            ' Modules whose parse result is nonzero are dropped, but the search for later modules
            ' continues.
            If parseResult = 0 Then
                mods.Add(nextModule)
            End If
        Loop
        Return mods
    End Function

    Private Function GetDataPoints(datamod As MPRUniversal_Module, userOptions As BiologicMPROptions) As List(Of MPRUniversal_Datapoint)
        Dim dataPoints As New List(Of MPRUniversal_Datapoint)
        For Each pointRaw In datamod.Points
            Dim validZ As Boolean = CheckpointValidZ(pointRaw)
            Dim validZce As Boolean = CheckpointValidZce(pointRaw)
            Dim validZwece As Boolean = CheckpointValidZwece(pointRaw)
            If validZ OrElse validZce OrElse validZwece Then
                Dim newPoint As New MPRUniversal_Datapoint
                newPoint.Freq = pointRaw.GetDouble(32)
                If validZ Then
                    Dim newZ As Complex = GetZ(pointRaw, 37, 38, 36, 35)
                    newPoint.HasZ = validZ
                    newPoint.Z = newZ
                End If
                If validZce Then
                    Dim newZCe As Complex = GetZ(pointRaw, 100, 101, 99, 98)
                    newPoint.HasCE = validZce
                    newPoint.Zce = newZCe
                End If
                If validZwece Then
                    Dim newZWECE As Complex = GetZ(pointRaw, 432, 433, 431, 430)
                    newPoint.HasWECE = validZwece
                    newPoint.Zwece = newZWECE
                End If

                newPoint.Cycle = GetCycle(pointRaw, userOptions)

                ' The first tag present wins. If neither tag is present, ECell keeps the default
                ' of MPRUniversal_Datapoint.
                If pointRaw.HasValue(6) Then
                    newPoint.ECell = pointRaw.GetDouble(6)
                ElseIf pointRaw.HasValue(77) Then
                    newPoint.ECell = pointRaw.GetDouble(77)
                End If

                If pointRaw.HasValue(4) Then
                    newPoint.Time = pointRaw.GetDouble(4)
                ElseIf pointRaw.HasValue(438) Then
                    newPoint.Time = pointRaw.GetDouble(438)
                End If

                ' Tags 11, 8 and 76 all hold mA and are scaled by 1/1000 to A. The first tag present
                ' wins.
                If pointRaw.HasValue(11) Then
                    newPoint.Current = pointRaw.GetDouble(11) / 1000
                ElseIf pointRaw.HasValue(8) Then
                    newPoint.Current = pointRaw.GetDouble(8) / 1000
                ElseIf pointRaw.HasValue(76) Then
                    newPoint.Current = pointRaw.GetDouble(76) / 1000
                End If
                If pointRaw.HasValue(507) Then
                    newPoint.TCUtemp = pointRaw.GetDouble(507)
                Else
                    newPoint.TCUtemp = Nothing
                End If

                dataPoints.Add(newPoint)
            End If
        Next
        Return dataPoints
    End Function

    Private Function GetCycle(p As MPRUniversal_ParsedPoint, userOptions As BiologicMPROptions) As Long
        If userOptions.SplitMode = MPRSplitMode.Multi Then
            'Cycle number is combined from z Cycle, cycle number and Ns value
            Dim z_dec As Long = GetSplitValue(p, MPRUniversal_Column.BiologicFields.z_cycle)
            Dim cn_dec As Long = GetSplitValue(p, MPRUniversal_Column.BiologicFields.cycle_number)
            Dim ns_dec As Long = GetSplitValue(p, MPRUniversal_Column.BiologicFields.Ns)
            Return CombineValues(z_dec, cn_dec, ns_dec)
        ElseIf userOptions.SplitMode = MPRSplitMode.Auto Then
            ' Auto mode uses the first split tag present, in the order 469, 24, 131. If none is
            ' present, it returns -1 and nothing is split by cycle.
            If p.HasValue(469) Then
                Return GetSplitValue(p, MPRUniversal_Column.BiologicFields.z_cycle)
            ElseIf p.HasValue(24) Then
                Return GetSplitValue(p, MPRUniversal_Column.BiologicFields.cycle_number)
            ElseIf p.HasValue(131) Then
                Return GetSplitValue(p, MPRUniversal_Column.BiologicFields.Ns)
            Else
                Return -1
            End If
        ElseIf userOptions.SplitMode = MPRSplitMode.Custom Then
            ' Custom mode reads any tag number given in the options file.
            Return GetSplitValue(p, userOptions.CustomSplitTag)
        Else
            Return -1
        End If
    End Function

    Private Function GetZ(p As MPRUniversal_ParsedPoint, ReCol As Integer, NegImCol As Integer, AbsCol As Integer, PhaseCol As Integer) As Complex
        Dim re As Double = p.GetDouble(ReCol)
        ' The column holds -Im, so the sign is flipped back.
        Dim im As Double = -p.GetDouble(NegImCol)
        Dim abs As Double = p.GetDouble(AbsCol)
        Dim phase As Double = p.GetDouble(PhaseCol)
        If Not Double.IsNaN(re) AndAlso Not Double.IsNaN(im) Then
            Return New Complex(re, im)
        Else
            ' Fallback from magnitude and phase in degrees. Example: |Z| = 10 at -90° gives about
            ' (0, -10). If these values are also NaN, the result is NaN and GetSpectrum skips the
            ' point.
            Return New Complex(abs * Math.Cos(phase / 180 * Math.PI), abs * Math.Sin(phase / 180 * Math.PI))
        End If
    End Function


    Private Function CheckpointValidZ(p As MPRUniversal_ParsedPoint) As Boolean
        Dim freq As Double = p.GetDouble(32)
        Dim realZ As Double = p.GetDouble(37)
        Dim imagZ As Double = p.GetDouble(38)
        Dim absZ As Double = p.GetDouble(36)
        Dim phaseZ As Double = p.GetDouble(35)
        ' A point needs a nonzero frequency and either both Re and Im, or both magnitude and
        ' phase.
        If Double.IsNaN(freq) OrElse freq = 0 Then '0 frequency points at baseline DC are useless to us except for OCV measurements. Toss them now to save on memory usage.
            Return False
        Else 'We should have a frequency at this point. At this point, a valid checkpoint is Z or Z phase-and-magnitude
            If (Double.IsNaN(realZ) OrElse Double.IsNaN(imagZ)) AndAlso (Double.IsNaN(absZ) OrElse Double.IsNaN(phaseZ)) Then
                Return False
            End If
            Return True
        End If
    End Function

    Private Function CheckpointValidZce(p As MPRUniversal_ParsedPoint) As Boolean
        Dim freq As Double = p.GetDouble(32)
        Dim realZ As Double = p.GetDouble(100)
        Dim imagZ As Double = p.GetDouble(101)
        Dim absZ As Double = p.GetDouble(99)
        Dim phaseZ As Double = p.GetDouble(98)
        If Double.IsNaN(freq) OrElse freq = 0 Then '0 frequency points at baseline DC are useless to us except for OCV measurements. Toss them now to save on memory usage.
            Return False
        Else 'We should have a frequency at this point. At this point, a valid checkpoint is Z or Z phase-and-magnitude
            If (Double.IsNaN(realZ) OrElse Double.IsNaN(imagZ)) AndAlso (Double.IsNaN(absZ) OrElse Double.IsNaN(phaseZ)) Then
                Return False
            End If
            Return True
        End If
    End Function

    Private Function CheckpointValidZwece(p As MPRUniversal_ParsedPoint) As Boolean
        Dim freq As Double = p.GetDouble(32)
        Dim realZ As Double = p.GetDouble(432)
        Dim imagZ As Double = p.GetDouble(433)
        Dim absZ As Double = p.GetDouble(431)
        Dim phaseZ As Double = p.GetDouble(430)
        If Double.IsNaN(freq) OrElse freq = 0 Then '0 frequency points at baseline DC are useless to us except for OCV measurements. Toss them now to save on memory usage.
            Return False
        Else 'We should have a frequency at this point. At this point, a valid checkpoint is Z or Z phase-and-magnitude
            If (Double.IsNaN(realZ) OrElse Double.IsNaN(imagZ)) AndAlso (Double.IsNaN(absZ) OrElse Double.IsNaN(phaseZ)) Then
                Return False
            End If
            Return True
        End If
    End Function

    Private Function GetOptions() As BiologicMPROptions
        Dim settingsRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.Personal)
        Dim docsRoot As String = Environment.GetFolderPath(Environment.SpecialFolder.CommonDocuments)
        Dim startupRoot As String = Application.StartupPath
        ' Folders are tried in this order, and the first folder that has the file wins. The
        ' options file and the tags file are looked up separately, so they may come from different
        ' folders.
        Dim TrialPaths As String() = {IO.Path.Combine(settingsRoot, "LanteTix", "3.0"),
                                      startupRoot,
                                      IO.Path.Combine(docsRoot, "LanteTix", "3.0")
                                     }
        'Try loading options file
        Dim optionsLines As String() = Nothing
        For Each Trial As String In TrialPaths
            Try
                Dim testPath As String = IO.Path.Combine(Trial, "BioLogicMPROptions.txt")
                If File.Exists(testPath) Then
                    optionsLines = File.ReadAllLines(testPath)
                    AddLogMessage($"Loaded MPR options from {Trial}\BioLogicMPROptions.txt")
                    Exit For
                End If
            Catch ex As Exception
                AddLogMessage($"Failed to read MPR options from {Trial}")
            End Try
        Next
        'Try loading tags file
        Dim tagLines As String() = Nothing
        For Each Trial As String In TrialPaths
            Try
                Dim testPath As String = IO.Path.Combine(Trial, "BiologicMPRTags.txt")
                If File.Exists(testPath) Then
                    tagLines = File.ReadAllLines(testPath)
                    AddLogMessage($"Loaded MPR custom tags from {Trial}\BiologicMPRTags.txt")
                    Exit For
                End If
            Catch ex As Exception
                AddLogMessage($"Failed to read MPR tags from {Trial}")
            End Try
        Next
        'Parse. Each line is split at the equals. Case is ignored.
        Dim userOptions As New BiologicMPROptions()
        Dim tempHolder As Integer = 0
        If optionsLines IsNot Nothing Then
            For Each line As String In optionsLines
                ' Splits at the first "=" only, so a value may itself contain "=". Names are not
                ' trimmed, so "splitmode = 2" does not match "splitmode". Integer.TryParse does
                ' accept spaces around the value.
                Dim split As String() = line.Split(New Char() {"="c}, 2)
                If split.Count = 2 Then
                    Dim paramName As String = split(0).ToLower()
                    Dim paramVal As String = split(1).ToLower()
                    If paramName = "autosplit" Then
                        userOptions.UseLanteTixAutoSplit = (paramVal = "true")
                    ElseIf paramName = "splitmode" Then
                        If Integer.TryParse(paramVal, tempHolder) Then
                            ' Only values 0 to 3 are accepted. Any other value leaves the default
                            ' mode unchanged.
                            If tempHolder >= 0 AndAlso tempHolder < 4 Then
                                userOptions.SplitMode = CType(tempHolder, MPRSplitMode)
                            End If
                        End If
                    ElseIf paramName = "customsplittag" Then
                        If Integer.TryParse(paramVal, tempHolder) Then
                            userOptions.CustomSplitTag = tempHolder
                        End If
                    ElseIf paramName = "nopoints" Then
                        If Integer.TryParse(paramVal, tempHolder) Then
                            userOptions.NoPoints = tempHolder
                        End If
                    End If
                End If
            Next
        End If
        If tagLines IsNot Nothing Then
            For Each line As String In tagLines
                Dim split As String() = line.Split(","c)
                Dim tagNum As Integer
                Dim typeValue As Integer
                ' Each line must be exactly "tag,type", with a type from 0 to 5. Other lines are
                ' silently ignored.
                If split.Count = 2 AndAlso Integer.TryParse(split(0), tagNum) AndAlso Integer.TryParse(split(1), typeValue) AndAlso typeValue >= 0 AndAlso typeValue <= 5 Then
                    Dim setting As MPRUniversal_Column.ColumnTypes = CType(typeValue, MPRUniversal_Column.ColumnTypes)
                    userOptions.CustomTags.Add(Tuple.Create(tagNum, setting))
                End If
            Next
        End If
        Return userOptions
    End Function

    Private Shared Function GetSplitValue(p As MPRUniversal_ParsedPoint, tag As Integer) As Long
        If p.HasValue(tag) Then
            Dim val As Double = p.GetDouble(tag)
            ' Clamps to 0..2^32 so that -1 is only ever returned for a missing tag. CLng rounds
            ' half to even, so 2.5 becomes 2 and 3.5 becomes 4.
            val = Math.Min(Math.Max(0, val), 2 ^ 32)
            Return CLng(val)
        Else
            Return -1
        End If
    End Function

    Private Shared Function GetSplitValue(p As MPRUniversal_ParsedPoint, tag As MPRUniversal_Column.BiologicFields) As Long
        Return GetSplitValue(p, CInt(tag))
    End Function

    Private Shared Function CombineValues(v1 As Long, v2 As Long, v3 As Long) As Long
        ' Nests two interleaves so that z cycle, cycle number and Ns all affect the combined key.
        ' Any change in one of them changes Cycle and forces a split.
        Return Interleave(Interleave(v1, v2, 31), v3, 32)
    End Function

    ''' <summary>
    ''' Bit i of v1 goes to bit 2i and bit i of v2 goes to bit 2i+1. Example: v1 = 2 and v2 = 1 give
    ''' 4 Or 2 = 6. A negative operand means "tag absent", and the other value is returned
    ''' unchanged. If both are absent, the result is 0.
    ''' </summary>
    Private Shared Function Interleave(v1 As Long, v2 As Long, maxBits As Integer) As Long
        'Interleaves high v2 into v1, with maxBits specifying the first bit in v2 to be raised
        If v1 < 0 AndAlso v2 >= 0 Then
            Return v2
        ElseIf v2 < 0 AndAlso v1 >= 0 Then
            Return v1
        ElseIf v1 < 0 AndAlso v2 < 0 Then
            Return 0
        Else
            Dim output As Long = 0
            For i As Integer = 0 To maxBits
                Dim mask As Long = 1L << i
                Dim val As Long = v1 And mask
                output = output Or (val << i)
                val = v2 And mask
                output = output Or (val << (i + 1))
            Next
            Return output
        End If
    End Function

End Class
End Namespace
