' Reads PalmSens session JSON files into impedance spectra. IdentifyFile checks the leading bytes,
' then parses the whole document and accepts it only if the root type string matches. GetData
' reads the full text and deserializes it into the psessionDataRoot classes. It then walks each
' measurement. When a measurement has EIS list entries, each entry's Dataset2 goes through one
' ReadSpectrum overload; otherwise the measurement's own Dataset goes through the other. Both
' overloads sort value columns by description into parallel lists and attach averaged time,
' potential and current as metadata.
Imports System.IO
Imports Newtonsoft.Json
Imports LanteTix_SDK
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats.PalmSenseData
#Region "Spectrum reading classes"
    ''' <summary>
    ''' Dataset held directly on a measurement; ReadSpectrum reads each value's description and
    ''' datavalues.
    ''' </summary>
    Public Class Dataset
        Public Property type As String
        Public Property values As List(Of Value)
    End Class

    Public Class Appearance
        Public Property type As String
        Public Property autoassigncolor As Boolean
        Public Property color As String
        Public Property linewidth As Integer
        Public Property symbolsize As Integer
        Public Property symboltype As Integer
        Public Property symbolfill As Boolean
        Public Property noline As Boolean
    End Class

    Public Class Unit2
        Public Property type As String
        Public Property s As String
        Public Property q As String
        Public Property a As String
    End Class

    ''' <summary>
    ''' One sample in a column; ReadSpectrum uses only v.
    ''' </summary>
    Public Class Datavalue2
        Public Property v As Double
        Public Property c As Integer
        Public Property s As Integer
        Public Property t As String
    End Class

    ''' <summary>
    ''' A named column of samples; ReadSpectrum uses description to choose which list the datavalues
    ''' go into.
    ''' </summary>
    Public Class Value2
        Public Property type As String
        Public Property arraytype As Integer
        Public Property description As String
        Public Property unit As Unit2
        Public Property datavalues As List(Of Datavalue2)
        Public Property datavaluetype As String
    End Class

    Public Class Dataset2
        Public Property type As String
        Public Property values As List(Of Value2)
    End Class

    ''' <summary>
    ''' One EIS curve of a measurement; a title starting with "SE vs SE2:" makes GetData set
    ''' CellConnection to 2.
    ''' </summary>
    Public Class Eisdatalist
        Public Property appearance As Appearance
        Public Property title As String
        Public Property type As String
        Public Property scantype As Integer
        Public Property freqtype As Integer
        Public Property dataset As Dataset2
    End Class

    ''' <summary>
    ''' GetData uses eisdatalist when it has entries and falls back to dataset otherwise.
    ''' </summary>
    Public Class Measurement
        Public Property title As String
        Public Property timestamp As Long
        Public Property deviceused As Integer
        Public Property deviceserial As String
        Public Property type As String
        Public Property dataset As Dataset
        Public Property method As String
        Public Property curves As List(Of Object)
        Public Property eisdatalist As List(Of Eisdatalist)
    End Class

    ''' <summary>
    ''' Root of the session JSON; IdentifyFile accepts a file only when type equals
    ''' "PalmSens.DataFiles.SessionFile".
    ''' </summary>
    Public Class psessionDataRoot
        Public Property type As String
        Public Property coreversion As String
        Public Property methodformeasurement As String
        Public Property measurements As List(Of Measurement)
    End Class
#End Region
End Namespace

Namespace PremadePlugins.ImpedanceFileFormats
    Public Class pSession
        Inherits LanteTixPlugin_FileFormat

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Reads PalmSense psession files"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Palmsens psession"
            End Get
        End Property

        ''' <summary>
        ''' Disposing the StreamReader at the end of the Using block also closes the caller's
        ''' stream.
        ''' </summary>
        Public Overrides Function IdentifyFile(input As Stream) As Boolean
            Using sr As New StreamReader(input)
                If input.CanSeek Then
                    ' VB arrays take an upper bound, so this buffer holds four bytes.
                    Dim buffer(3) As Byte
                    Dim lengthread = input.Read(buffer, 0, buffer.Length)
                    ' Rewinds before the StreamReader reads anything, so the JSON parse and
                    ' encoding detection start from byte zero.
                    input.Seek(0, SeekOrigin.Begin)
                    ' Streams shorter than four bytes are rejected.
                    If lengthread < buffer.Length Then Return False
                    ' Accept either UTF-16 byte-order mark followed by '{' in that byte order, or
                    ' 123 ('{') as the first byte. Non-seekable streams skip this check and rely on
                    ' the full parse.
                    If Not ((buffer(0) = 255 AndAlso buffer(1) = 254 AndAlso buffer(2) = 123) OrElse (buffer(0) = 254 AndAlso buffer(1) = 255 AndAlso buffer(2) = 0 AndAlso buffer(3) = 123) OrElse (buffer(0) = 123)) Then Return False
                End If

                Try
                    Dim serializer = New JsonSerializer()
                    Dim jsonReader As JsonReader = New JsonTextReader(sr)
                    Dim psession = serializer.Deserialize(Of PalmSenseData.psessionDataRoot)(jsonReader)
                    ' If the deserializer returns Nothing, reading type throws, and the Catch
                    ' turns that into False.
                    If psession.type = "PalmSens.DataFiles.SessionFile" Then Return True
                    Return False
                Catch ex As Exception
                    Return False
                End Try
            End Using
        End Function

        Public Overrides Function GetData(input As Stream) As Common.FileFormat.FileFormatResult
            Dim psession As PalmSenseData.psessionDataRoot

            Using sr As New StreamReader(input)
                Dim jsonstring = sr.ReadToEnd
                ' Drops exactly one trailing character when the text does not end in '}', so
                ' "{...}" followed by a newline parses as "{...}".
                If CStr(jsonstring.Chars(jsonstring.Length - 1)) <> "}" Then jsonstring = New String(jsonstring.Take(jsonstring.Length - 1).ToArray)
                Dim serializer As New JsonSerializer()
                Try
                    psession = serializer.Deserialize(Of PalmSenseData.psessionDataRoot)(New JsonTextReader(New StringReader(jsonstring)))
                    Dim settings As New JsonSerializerSettings()
                Catch ex As Exception
                    ' A parse failure yields an empty result.
                    Return New FileFormat.FileFormatResult
                End Try
            End Using

            ' Spectra that fail the checks in ReadSpectrum are left out, so a valid file may still
            ' produce an empty result.
            Dim result = New FileFormat.FileFormatResult

            For Each measurement In psession.measurements
                ' A non-empty eisdatalist takes precedence, and the measurement's top-level
                ' dataset is then ignored.
                If measurement.eisdatalist IsNot Nothing AndAlso measurement.eisdatalist.Count > 0 Then
                    For Each dataset In measurement.eisdatalist
                        Dim hasCelltype12 = dataset.title.StartsWith("SE vs SE2:")
                        Dim spectrum = ReadSpectrum(dataset.dataset)
                        If Not spectrum Is Nothing Then
                            ' CellConnection is stored as a Double, 2.0 or 1.0, and only on this
                            ' path; top-level datasets get no CellConnection.
                            spectrum.Metadata.SetOrCreate("CellConnection", CDbl(If(hasCelltype12, 2, 1)))
                            result.Spectra.Add(spectrum)
                        End If
                    Next
                Else
                    Dim dataset = measurement.dataset
                    ' Only EIS datasets are read, so measurements of other types add nothing to
                    ' the result.
                    If dataset.type = "PalmSens.Data.DataSetEIS" Then
                        Dim spectrum = ReadSpectrum(dataset)
                        If Not spectrum Is Nothing Then
                            result.Spectra.Add(spectrum)
                        End If
                    End If
                End If
            Next

            Return result
        End Function

        ''' <summary>
        ''' Builds a spectrum from a measurement-level dataset using the same column mapping as the
        ''' Dataset2 overload below, so any change must be made in both.
        ''' </summary>
        Private Function ReadSpectrum(dataset As PalmSenseData.Dataset) As ImpedanceSpectrum
            Dim Frequency As New List(Of Double)()
            Dim ZReal As New List(Of Double)()
            Dim ZImaginary As New List(Of Double)()
            Dim Time As New List(Of Double)()
            Dim Potential As New List(Of Double)()
            Dim Current As New List(Of Double)()

            ' Each value is one column; columns whose description is not matched are skipped.
            For Each value In dataset.values
                Dim key = value.description
                Dim list As List(Of Double)
                Dim sign = 1
                If key = "Frequency" Then
                    list = Frequency
                ElseIf key = "ZRe" Then
                    list = ZReal
                ElseIf key = "ZIm" Then
                    list = ZImaginary
                    ' Imaginary parts are negated on read, so a stored 12.5 becomes -12.5.
                    sign = -1
                ElseIf key = "Idc" Then
                    list = Current
                ElseIf key = "potential" Then
                    list = Potential
                ElseIf key = "time" Then
                    list = Time
                Else
                    Continue For
                End If

                ' A description that appears twice appends to the same list, so 10 frequencies
                ' with two ZRe columns give 20 real parts.
                For Each dv In value.datavalues
                    list.Add(sign * dv.v)
                Next
            Next

            ' Needs at least one frequency and equal lengths for all three lists; 30 frequencies
            ' with 29 ZIm values return Nothing, and GetData then skips the dataset.
            If Not (Frequency.Count > 0 AndAlso ZReal.Count = Frequency.Count AndAlso ZImaginary.Count = Frequency.Count) Then Return Nothing

            Dim spectrum As New ImpedanceSpectrum(Frequency, ZReal, ZImaginary)
            ' Time, potential and current are reduced to their mean and need not match the
            ' frequency count; potentials 0.1, 0.2 and 0.3 give DCVoltage 0.2.
            If Time.Count > 0 Then spectrum.Metadata.SetOrCreate("Time", Time.Average)
            If Potential.Count > 0 Then spectrum.Metadata.SetOrCreate("DCVoltage", Potential.Average)
            If Current.Count > 0 Then spectrum.Metadata.SetOrCreate("Current", Current.Average)
            Return spectrum
        End Function

        ''' <summary>
        ''' Handles the Dataset2 entries from eisdatalist, with the same mapping, negation, length
        ''' check and averaging as the Dataset overload.
        ''' </summary>
        Private Function ReadSpectrum(dataset As PalmSenseData.Dataset2) As ImpedanceSpectrum
            Dim Frequency As New List(Of Double)()
            Dim ZReal As New List(Of Double)()
            Dim ZImaginary As New List(Of Double)()
            Dim Time As New List(Of Double)()
            Dim Potential As New List(Of Double)()
            Dim Current As New List(Of Double)()

            For Each value In dataset.values
                Dim key = value.description
                Dim list As List(Of Double)
                Dim sign = 1
                If key = "Frequency" Then
                    list = Frequency
                ElseIf key = "ZRe" Then
                    list = ZReal
                ElseIf key = "ZIm" Then
                    list = ZImaginary
                    sign = -1
                ElseIf key = "Idc" Then
                    list = Current
                ElseIf key = "potential" Then
                    list = Potential
                ElseIf key = "time" Then
                    list = Time
                Else
                    Continue For
                End If

                For Each dv In value.datavalues
                    list.Add(sign * dv.v)
                Next
            Next

            If Not (Frequency.Count > 0 AndAlso ZReal.Count = Frequency.Count AndAlso ZImaginary.Count = Frequency.Count) Then Return Nothing

            Dim spectrum As New ImpedanceSpectrum(Frequency, ZReal, ZImaginary)
            If Time.Count > 0 Then spectrum.Metadata.SetOrCreate("Time", Time.Average)
            If Potential.Count > 0 Then spectrum.Metadata.SetOrCreate("DCVoltage", Potential.Average)
            If Current.Count > 0 Then spectrum.Metadata.SetOrCreate("Current", Current.Average)
            Return spectrum
        End Function
    End Class
End Namespace
