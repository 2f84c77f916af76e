Imports System.IO
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats
    Public Class NovoControlEPS

        Inherits LanteTix_SDK.Plugins.LanteTixPlugin_FileFormat

        Public Overrides Function IdentifyFile(input As Stream) As Boolean
            Try
                input.Seek(0, SeekOrigin.Begin)
                Using br As New BinaryReader(input)

                    'Lets check if we haven't got something too small
                    If input.Length < 27 Then
                        br.Close()
                        Return False

                    End If

                    Dim FirstBytes = br.ReadBytes(22)
                    If Not System.Text.Encoding.Default.GetString(FirstBytes) = "NOVOCONTROL DK-RESULTS" Then
                        Return False
                    End If

                    input.Seek(22, SeekOrigin.Begin)

                    'Second Header Part
                    Dim head = br.ReadByte
                    If Not head = &H91 Then
                        Return False
                    End If


                    'There are different versions. Lets make an offset to catch the remaining header parts

                    Dim ack = br.ReadByte
                    Select Case ack
                        Case &HA
                            Return True
                        Case &H9
                            Return True
                        Case Else
                            Return False
                    End Select


                End Using
            Catch
                Return False
            End Try

        End Function


        ''' <summary>
        ''' The thickness / Area part of the File differs by version, 
        ''' this function tries to find out which App Version was used to write the file
        ''' </summary>
        ''' <param name="br"></param>
        ''' <returns></returns>
        Private Function GetAddiOffset(br As BinaryReader) As Integer
            br.BaseStream.Seek(22, SeekOrigin.Begin)
            br.ReadByte()

            Dim ack = br.ReadByte
            If ack = &HA Then
                Return 4
            Else
                Return 0
            End If

        End Function

        Private Function GetBaseVariables(ByRef br As BinaryReader, AddiOffset As Integer) As Dictionary(Of String, Double)

            'This routine reads out all values that remain constant
            'In a .EPS File:
            Dim RTVariables As New Dictionary(Of String, Double)

            Try


                br.BaseStream.Seek(40 + AddiOffset, SeekOrigin.Begin)
                RTVariables.Add("ACVoltage", br.ReadSingle)

                br.BaseStream.Seek(122 + AddiOffset, SeekOrigin.Begin)
                RTVariables.Add("DCVoltage", br.ReadSingle)

                br.BaseStream.Seek(106 + AddiOffset, SeekOrigin.Begin)

                Dim ElDiameter = br.ReadSingle / 2
                Dim ElArea = ElDiameter * ElDiameter * Math.PI
                RTVariables.Add("Area", ElArea)

                br.BaseStream.Seek(110 + AddiOffset, SeekOrigin.Begin)
                'Or file is weird by design:
                RTVariables.Add("Thickness", br.ReadSingle)
                RTVariables.Add("NDataPoints", GetNFreqs(br, AddiOffset))


            Catch
                'Something is wrong
            End Try

            Return RTVariables

        End Function


        Private Shared Function GetNFreqs(ByRef br As BinaryReader, AddiOffset As Integer) As Integer

            Try
                'Goto number of vars
                br.BaseStream.Seek(158 + AddiOffset, SeekOrigin.Begin)
                Dim NVARS = br.ReadInt16
                'The actual length of the data block with the reads:
                Dim StartMaybe = 164 + AddiOffset + NVARS + 2

                Dim VarArrs As New List(Of List(Of Single))


                br.BaseStream.Seek(StartMaybe, SeekOrigin.Begin)
                'The first real data block will begin here:

                Do

                    Dim NewArr As New List(Of Single)
                    Dim nvals = br.ReadInt32
                    Dim ZERO = br.ReadInt32
                    For i = 1 To nvals
                        NewArr.Add(br.ReadSingle)
                    Next
                    VarArrs.Add(NewArr)

                    'Read until stream over.
                Loop Until br.ReadInt16 <> &H190 Or br.BaseStream.Position >= br.BaseStream.Length - 1

                Dim LastPos = br.BaseStream.Position

                'Idee: Keys mit Namen sind alle gleichlang. Daher: Startposition suchen (and verticalem Achsenabschnitt ablesen), -> Position gibt Reihenfolge an
                'noch ermitteln, welcher key wieviele Zahlen hat. (falls verschieden)

                'Header beinhaltet auch Informationen zum Vorhandensein von Spalten
                br.BaseStream.Seek(146 + AddiOffset, SeekOrigin.Begin)

                Dim varlist As New List(Of Integer)

                For i = 1 To VarArrs.Count

                    Dim tempvar = br.ReadInt16
                    Select Case tempvar
                        Case &H0
                            varlist.Add(3)
                        Case &H1
                            varlist.Add(0)
                        Case &H2
                            varlist.Add(1)
                        Case &H3
                            varlist.Add(16)
                        Case &H4
                            varlist.Add(2)
                        Case &H5
                            varlist.Add(6)
                        Case &H6
                            varlist.Add(4)
                        Case &H7
                            varlist.Add(5)
                        Case &H8
                            varlist.Add(-1)
                    End Select

                Next

                If Not varlist.Contains(0) Then
                    Return -1
                End If

                'First Freq pos in list becomes lead pos

                Dim LeadPos = 0
                While LeadPos < varlist.Count AndAlso varlist(LeadPos) <> 0
                    LeadPos += 1
                End While

                Return VarArrs(LeadPos).Count

            Catch
                Return 0
            End Try

        End Function

        Public Overrides Function GetData(input As Stream) As FileFormatResult

            'Idee: alle Arrays müssen gleich lang sein!--> daher: Länge der Reihenfolge in der Datei bestimmen. Also, um sie dann korrekt aufzuteilen

            Dim varlist As New Dictionary(Of String, Double())
            Dim basicvalues As New Dictionary(Of String, Double)


            Dim ColNamesInOrder As New List(Of String)


            Using br As New BinaryReader(input)

                Dim AddiOffset = GetAddiOffset(br)

                '1. Read out all values that remain constant:

                basicvalues = GetBaseVariables(br, AddiOffset)

                'Goto number of vars
                input.Seek(158 + AddiOffset, SeekOrigin.Begin)
                Dim NVARS = br.ReadInt16
                'The actual length of the data block with the reads:
                Dim StartMaybe = 164 + AddiOffset + NVARS + 2

                Dim VarArrs As New List(Of List(Of Single))
                input.Seek(StartMaybe, SeekOrigin.Begin)
                'The first real data block will begin here:

                Do

                    Dim NewArr As New List(Of Single)
                    Dim nvals = br.ReadInt32
                    Dim ZERO = br.ReadInt32
                    For i = 1 To nvals
                        NewArr.Add(br.ReadSingle)
                    Next
                    VarArrs.Add(NewArr)

                    'Read until stream over.
                Loop Until br.ReadInt16 <> &H190 Or input.Position >= input.Length - 1

                Dim LastPos = input.Position

                'Idee: Keys mit Namen sind alle gleichlang. Daher: Startposition suchen (and verticalem Achsenabschnitt ablesen), -> Position gibt Reihenfolge an
                'noch ermitteln, welcher key wieviele Zahlen hat. (falls verschieden)

                'Header beinhaltet auch Informationen zum Vorhandensein von Spalten
                input.Seek(146 + AddiOffset, SeekOrigin.Begin)


                For i = 1 To VarArrs.Count

                    Dim tempvar = br.ReadInt16
                    Select Case tempvar
                        Case &H0
                            ColNamesInOrder.Add("Temperature")
                        Case &H1
                            ColNamesInOrder.Add("Frequency")
                        Case &H2
                            ColNamesInOrder.Add("DCVoltage")
                        Case &H3
                            ColNamesInOrder.Add("Time")
                        Case &H4
                            ColNamesInOrder.Add("ACVoltage")
                        Case &H5
                            ColNamesInOrder.Add("Harmonics")
                        Case &H6
                            ColNamesInOrder.Add("DCCurrent")
                        Case &H7
                            ColNamesInOrder.Add("ACCurrent")
                        Case &H8
                            ColNamesInOrder.Add("NoValue")
                        Case Else
                            ColNamesInOrder.Add("Unknown" & i)
                    End Select

                Next

                If Not ColNamesInOrder.Contains("Frequency") Then
                    'We cant work without Frequency!
                    Return New FileFormatResult

                End If

                'From now on, anything is possible:

                input.Seek(LastPos + 108, SeekOrigin.Begin)

                Dim skip = br.ReadInt32

                'At this point, we are still into metadata - that gives 0 information.

                'So we basically need to cut out 113+c-2, where c describes how many more bytes the heading (metadata) has

                input.Seek(LastPos + 108 + 5 + skip + 32, SeekOrigin.Begin)

                Dim linecount = br.ReadInt32
                Dim linewidth = br.ReadInt32
                Dim Zeroes = br.ReadInt64

                If linewidth < 2 OrElse linewidth > (input.Length - input.Position) \ 4 Then
                    Throw New InvalidDataException("The line width stored in the EPS file does not match the file size.")
                End If

                'As of now, values are pure own
                Dim ZZ As New List(Of Single())

                Do

                    Dim NewZ(linewidth - 1) As Single
                    For i = 1 To linewidth
                        Dim tempval = br.ReadSingle
                        NewZ(i - 1) = tempval
                    Next
                    ZZ.Add(NewZ)

                Loop Until ZZ.Count >= linecount Or input.Position >= input.Length - 1

                br.Close()

                Dim k = 0

                For i = 0 To VarArrs.Count - 1
                    Dim temparr(ZZ.Count - 1) As Double
                    varlist.Add(ColNamesInOrder(i), temparr)
                Next

                Dim ZReal(ZZ.Count - 1) As Double
                varlist.Add("ZReal", ZReal)

                Dim ZImag(ZZ.Count - 1) As Double
                varlist.Add("ZImag", ZImag)

                Dim CReal(ZZ.Count - 1) As Double
                varlist.Add("CReal", CReal)

                Dim CImag(ZZ.Count - 1) As Double
                varlist.Add("CImag", CImag)

                'Things will become a bit complicated:

                Dim indices(VarArrs.Count - 1) As Integer

                Do

                    For i = 0 To VarArrs.Count - 1
                        varlist(ColNamesInOrder(i))(k) = VarArrs(i)(indices(i))
                    Next


                    Dim omega = 2 * Math.PI * varlist("Frequency")(k)
                    Dim CReal_ = ZZ(k)(0)
                    Dim CImag_ = ZZ(k)(1)
                    Dim CPEImagl = -1 / (omega * CImag_)

                    Dim ZCPx = 1 / New quasaNia.telnoVan.ComplexNumbers.Complex(-omega * (CPEImagl), omega * CReal_)

                    varlist("ZReal")(k) = ZCPx.Real
                    varlist("ZImag")(k) = ZCPx.Imaginary
                    varlist("CReal")(k) = CReal_
                    varlist("CImag")(k) = CPEImagl

                    indices(0) += 1

                    For i = 0 To indices.Count - 2
                        If indices(i) = VarArrs(i).Count Then
                            indices(i + 1) += 1
                            indices(i) = 0
                        End If
                    Next

                    'if last is at the end all is through:
                    Dim stopp As Boolean = True

                    If indices(indices.Count - 1) < VarArrs(VarArrs.Count - 1).Count Then
                        stopp = False
                    End If

                    If stopp = True Then Exit Do

                    k += 1
                Loop While k <> linecount AndAlso k < ZZ.Count

            End Using


            'if harmonics is there, sort it out:


            If varlist.ContainsKey("Harmonics") Then
                If varlist.ContainsKey("Frequency") Then

                    Dim HarmCount = varlist("Harmonics").Distinct.Count
                    Dim FreqCount = varlist("Frequency").Distinct.Count

                    Dim harmidx = 0
                    Dim freqidx = 0
                    Dim startidx = 0

                    'lets create a new dict:

                    Dim reordered As New Dictionary(Of String, Double())

                    For Each tKey In varlist.Keys

                        reordered.Add(tKey, New Double(varlist(tKey).Count - 1) {})

                    Next

                    For i = 0 To varlist("Harmonics").Count - 1

                        Dim idx = (freqidx * HarmCount) + harmidx + startidx
                        freqidx += 1
                        If freqidx = FreqCount Then
                            freqidx = 0
                            harmidx += 1
                        End If

                        If harmidx = HarmCount Then
                            harmidx = 0
                            startidx += (HarmCount * FreqCount)
                        End If

                        For Each tKey In varlist.Keys

                            reordered(tKey)(i) = varlist(tKey)(idx)
                        Next

                    Next

                    varlist = reordered


                End If
            End If


            'Now lets load the data in. 
            Dim Frequencies As Double() = varlist("Frequency")
            Dim ZrealValues As Double() = varlist("ZReal")
            Dim ZimagValues As Double() = varlist("ZImag")

            Dim nDatapoints = Frequencies.Count
            Dim md = New List(Of MetadataValueList)


            If varlist.ContainsKey("Temperature") Then
                md.Add(GetMetadataValueList("Temperature", varlist("Temperature")))

            End If

            If varlist.ContainsKey("DCVoltage") Then
                md.Add(GetMetadataValueList("DCVoltage", varlist("DCVoltage")))

            End If

            If varlist.ContainsKey("ACVoltage") Then
                md.Add(GetMetadataValueList("ACVoltage", varlist("ACVoltage")))

            End If

            If varlist.ContainsKey("Harmonics") Then
                md.Add(GetMetadataValueList("Harmonic", varlist("Harmonics")))

            End If


            For Each tNAME In basicvalues.Keys

                If tNAME = "NDataPoints" Then
                    Continue For
                End If

                md.Add(GetMetadataValueList(tNAME, basicvalues(tNAME), nDatapoints))

            Next



            Dim RunData = New EISRawData(Frequencies, ZrealValues, ZimagValues, md.ToArray)

            If basicvalues.ContainsKey("NDataPoints") Then

                RunData.SplitMode = SplitMode.NumberOfPoints
                RunData.NoDatapointsPerSpectrum = CInt(basicvalues("NDataPoints"))

            Else
                RunData.SplitMode = SplitMode.NumberOfPoints
                RunData.NoDatapointsPerSpectrum = RunData.Datapoints.Count
            End If

            '(NO X/Y POSITION LOADING IS DONE FOR EPS FILES!)
            Dim FF = New FileFormatResult
            FF.RawData.Add(RunData)
            Return FF
        End Function

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Format of Novocontrol .EPS Files"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "NovocontrolEPS"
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

        Private Shared Function GetMetadataValueList(name As String, value As Double, count As Integer) As MetadataValueList
            Dim result As New MetadataValueList(name)

            For i = 0 To count - 1
                result.Add(value)
            Next

            Return result
        End Function

    End Class

End Namespace
