' Reads a tab-separated ASCII impedance export into a single spectrum. IdentifyFile accepts a file
' by looking at its first four lines. GetData finds the header row, maps its column names to roles
' and uses GetBaseVariables to collect voltages, temperature, area and thickness from the header
' lines. The roles, together with whether both area and thickness are known, choose the
' ImpedanceCalculator that turns each data row into an impedance datapoint carrying the header
' metadata. Both reading methods seek the stream back to its start before reading.
Imports System.IO
Imports quasaNia
Imports quasaNia.telnoVan.ComplexNumbers
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation

Namespace PremadePlugins.ImpedanceFileFormats
    Public Class NovoControlExport
        Inherits LanteTixPlugin_FileFormat

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Format of Novocontrol ASCII Exports"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "NovocontrolExport"
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex() As Integer
            Get
                Return 6
            End Get
        End Property

        ''' <summary>
        ''' Asks ReadFileLines for four lines and accepts the file only if four come back, the first
        ''' splits into at least three comma-separated parts, and one of the four contains "Fixed
        ''' value(s)"; any exception yields False.
        ''' </summary>
        Public Overrides Function IdentifyFile(input As Stream) As Boolean
            Try
                input.Seek(0, SeekOrigin.Begin)
                Dim sContent() As String
                Using sr As New StreamReader(input)
                    sContent = GeneralTools.modGeneralTools.ReadFileLines(sr, 4)
                End Using
                If sContent.Count < 4 Then
                    Return False
                End If
                If Split(sContent(0), ",").Count < 3 Then
                    Return False
                End If
                For i As Integer = 0 To sContent.Count - 1
                    If sContent(i).Contains("Fixed value(s)") Then
                        Return True
                    End If
                Next
                Return False
            Catch
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Looks for the "Fixed value(s)" line in indexes 0 to 10, splits it on double spaces and
        ''' reads the element after each "DC Volt", "AC Volt" or "Temp." label; an exception, such
        ''' as a file shorter than 11 lines without the marker, ends in the empty Catch and returns
        ''' what was collected so far.
        ''' </summary>
        Private Function GetBaseVariables(lines() As String) As List(Of Metadata)
            Dim lsMetadata As New List(Of Metadata)

            Try
                Dim defline As String = ""
                Dim noDefLine As Integer = -1
                For i As Integer = 0 To 10
                    If lines(i).Contains("Fixed value(s)") Then
                        defline = lines(i)
                        noDefLine = i
                        Exit For
                    End If
                Next

                ' Get Temperature from defline

                Dim Infoelements() As String = Split(defline, "  ")
                For i As Integer = 0 To Infoelements.Count - 1
                    If Infoelements(i) = "DC Volt" Then
                        If i < Infoelements.Count - 1 Then
                            ' The value is taken from the part after "="; for example "x=1.5"
                            ' gives two parts and 1.5 is stored, while a value with a second "="
                            ' gives three parts and is ignored.
                            Dim dcinfo() As String = Split(Infoelements(i + 1), "=")
                            If dcinfo.Count = 2 AndAlso IsNumeric(dcinfo(1)) Then
                                lsMetadata.Add(New Metadata("DCVoltage", GeneralTools.StringToDouble(dcinfo(1))))
                            End If
                        End If
                    End If
                    If Infoelements(i) = "AC Volt" Then
                        If i < Infoelements.Count - 1 Then
                            Dim acinfo() As String = Split(Infoelements(i + 1), "=")
                            If acinfo.Count = 2 AndAlso IsNumeric(acinfo(1)) Then
                                lsMetadata.Add(New Metadata("ACVoltage", GeneralTools.StringToDouble(acinfo(1))))
                            End If
                        End If
                    End If
                    If Infoelements(i) = "Temp." Then
                        If i < Infoelements.Count - 1 Then
                            Dim tempinfo() As String = Split(Infoelements(i + 1), "=")
                            If tempinfo.Count = 2 AndAlso IsNumeric(tempinfo(1)) Then
                                lsMetadata.Add(New Metadata("Temperature", GeneralTools.StringToDouble(tempinfo(1))))
                            End If
                        End If
                    End If
                Next


                If noDefLine > 1 Then
                    Dim namesline As String = lines(1)
                    Dim namesElements() As String = Split(lines(1), "  ")
                    For i = 0 To namesElements.Length - 1
                        Dim infoparts() As String = Split(namesElements(i), " ")
                        If infoparts.Count = 2 Then
                            If infoparts(0) = "Diameter[mm]" Then
                                Dim diameter As Double = GeneralTools.StringToDouble(infoparts(1))
                                If Not Double.IsNaN(diameter) Then
                                    ' Diameter in millimetres becomes area in square metres: 10 mm
                                    ' gives π·(10/2000)² ≈ 7.85e-5.
                                    lsMetadata.Add(New Metadata("Area", Math.PI * (diameter / 2000) ^ 2))
                                End If
                            End If
                            If infoparts(0) = "Thickness[mm]" Then
                                Dim thickness As Double = GeneralTools.StringToDouble(infoparts(1))
                                If Not Double.IsNaN(thickness) Then
                                    ' Millimetres to metres: 2 becomes 0.002.
                                    lsMetadata.Add(New Metadata("Thickness", thickness / 1000))
                                End If
                            End If
                        End If
                    Next

                End If
            Catch

            End Try

            Return lsMetadata
        End Function

        ''' <summary>
        ''' Returns an empty result when no header row is found, when it has no frequency column, or
        ''' when no converter fits the found roles; otherwise the result holds one spectrum.
        ''' </summary>
        Public Overrides Function GetData(input As Stream) As FileFormatResult
            Dim ffRes As New FileFormatResult

            input.Seek(0, SeekOrigin.Begin)

            Dim lines() As String
            Using sr As New StreamReader(input)
                ' Lines are split on CR LF or LF.
                lines = Split(sr.ReadToEnd.Replace(vbCrLf, vbLf), vbLf)
            End Using

            Dim nThisLine As Integer = -1
            For i As Integer = 1 To 10
                If lines(i).Contains("Freq. [Hz]") Then
                    nThisLine = i
                    Exit For
                End If
            Next
            If nThisLine = -1 Then
                Return ffRes
            End If

            Dim columns As New Dictionary(Of String, Integer)
            Dim lscolumns() As String = Split(lines(nThisLine), vbTab)
            For i As Integer = 0 To lscolumns.Count - 1
                Dim tmpstr As String = lscolumns(i).Trim
                ' Names must match exactly after trimming, including the double space in the DC
                ' voltage name; unknown names are ignored, and a repeated known name makes Add
                ' throw.
                Select Case tmpstr
                    Case "Freq. [Hz]"
                        columns.Add("Frequency", i)
                    Case "DC Volt  [V]"
                        columns.Add("DCVoltage", i)
                    Case "Cp' [F]"
                        columns.Add("CReal", i)
                    Case "Cp'' [F]"
                        columns.Add("CImag", i)
                    Case "Zs' [Ohms]"
                        columns.Add("ZReal", i)
                    Case "Zs'' [Ohms]"
                        columns.Add("ZImag", i)
                    Case "Phi [Deg]"
                        columns.Add("PADegree", i)
                    Case "|Z| [Ohms]"
                        columns.Add("ZAbs", i)
                    Case "|C| [F]"
                        columns.Add("CAbs", i)
                    Case "Eps'"
                        columns.Add("EpsReal", i)
                    Case "Eps''"
                        columns.Add("EpsImag", i)
                End Select
            Next

            Dim lsBaseMetadata As List(Of Metadata) = GetBaseVariables(lines)
            Dim hasArea As Boolean = False
            Dim hasThickness As Boolean = False
            Dim area As Double
            Dim thickness As Double
            ' If a name occurs more than once, the last value wins; a missing area or thickness
            ' leaves the variable at 0.
            For i As Integer = 0 To lsBaseMetadata.Count - 1
                If lsBaseMetadata(i).Name = "Area" Then
                    hasArea = True
                    area = lsBaseMetadata(i).Value
                End If
                If lsBaseMetadata(i).Name = "Thickness" Then
                    hasThickness = True
                    thickness = lsBaseMetadata(i).Value
                End If
            Next
            If Not columns.ContainsKey("Frequency") Then
                'Not valid
                Return ffRes
            End If

            ' The converter may only rely on geometry when both area and thickness were found.
            Dim converter As ImpedanceCalculator = ImpedanceCalculator.GetConverterFromRoles(columns.Keys.ToArray, hasThickness And hasArea)
            If converter Is Nothing Then
                Return ffRes
            End If
            ' These are assigned even when absent, in which case they are 0.
            converter.Area = area
            converter.Thickness = thickness

            Dim hasDCVoltage As Boolean = columns.ContainsKey("DCVoltage")

            Dim spectrum As New EISRawData

            ' Each line after the header row is treated as one data row.
            For i As Integer = nThisLine + 1 To lines.Count - 1
                Dim lsRes() As String = Split(lines(i), vbTab)
                ' A line without all columns (such as the empty one after the last line break) is
                ' skipped.
                If lsRes.Length <= columns.Values.Max Then Continue For
                Dim values As New List(Of Double)
                For j As Integer = 0 To converter.RequiredInformation.Count - 1
                    ' Values are read in the converter's RequiredInformation order, each looked up
                    ' through the role-to-column map.
                    values.Add(GeneralTools.StringToDouble(lsRes(columns(converter.RequiredInformation(j)))))
                Next
                ' For the permittivity converters the second required value is negated, so this
                ' depends on their role order.
                If TypeOf converter Is clsFromEps OrElse TypeOf converter Is clsFromEpsToEpsOnly Then
                    values(1) *= -1
                End If
                Dim freq As Double = GeneralTools.StringToDouble(lsRes(columns("Frequency")))

                Dim zLargeEnough As Complex = converter.GetImpedance(freq, values.ToArray)

                ' ToArray runs for each row, so every datapoint gets its own array holding the
                ' header metadata.
                Dim ndp As New EISMetaDatapoint(freq, zLargeEnough.Real, zLargeEnough.Imaginary, lsBaseMetadata.ToArray)

                If hasDCVoltage Then
                    Dim dcVoltage As Double = GeneralTools.StringToDouble(lsRes(columns("DCVoltage")))
                    ' The row's DC voltage is stored under the same name that the header value
                    ' uses.
                    ndp.Metadata.SetOrCreate("DCVoltage", dcVoltage)
                End If

                spectrum.Datapoints.Add(ndp)
            Next
            ' The flag comes from the converter, so it is the same for the whole spectrum.
            spectrum.IsEpsOnlySpectrum = converter.ResultsInEpsOnlySpectrum
            ffRes.RawData.Add(spectrum)

            Return ffRes
        End Function

    End Class

End Namespace
