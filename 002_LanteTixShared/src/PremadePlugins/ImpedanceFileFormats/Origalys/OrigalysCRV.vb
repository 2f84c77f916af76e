Imports System.Globalization
Imports LanteTix_SDK
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat

Namespace PremadePlugins.ImpedanceFileFormats.Origalys
''' <summary>
''' Reads Origalys .CRV files: a nine-line header followed by tab-separated data rows.
''' </summary>
Public Class OrigalysCRV
    Inherits LanteTixPlugin_FileFormat

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Reads Origalys .CRV files"
        End Get
    End Property

    Public Overrides ReadOnly Property Name() As String
        Get
            Return "OrigalysCRV"
        End Get
    End Property

    ''' <summary>
    ''' Header holds the values taken from the fixed nine-line preamble. Only Parse creates one, and
    ''' it returns Nothing instead of a partly filled header.
    ''' </summary>
    Private Structure Header
        Public ReadOnly ExperimentType As String
        Public ReadOnly NData As Integer
        Public ReadOnly AreaWE As Double
        Public ReadOnly AreaCE As Double
        Public ReadOnly Columns As ColumnDefinition

        Public Sub New(typeOfExperiment As String, dataCount As Integer, weAreaValue As Double, ceAreaValue As Double, cols As ColumnDefinition)
            Me.ExperimentType = typeOfExperiment
            Me.NData = dataCount
            Me.AreaWE = weAreaValue
            Me.AreaCE = ceAreaValue
            Me.Columns = cols
        End Sub

        ''' <summary>
        ''' Parse reads exactly nine lines, which leaves the reader at the first data row; GetData
        ''' depends on this. By zero-based line, the fields are: 1 the column letters, 2 the
        ''' experiment type, 4 and 5 the two areas, 8 the stated point count.
        ''' </summary>
        Public Shared Function Parse(sr As IO.StreamReader) As Header?
            Dim lines As New List(Of String)
            For i = 0 To 8
                lines.Add(sr.ReadLine())
            Next
            ' ReadLine returns Nothing at end of stream. A file shorter than nine lines, or a
            ' blank line anywhere in the header, therefore rejects the whole header, and
            ' ColumnDefinition.Parse never receives Nothing.
            If lines.Any(Function(l) String.IsNullOrEmpty(l)) Then
                Return Nothing
            End If
            Dim headerLine As String = lines(1)
            Dim experimentTypeText As String = lines(2)
            Dim temperature = lines(3)
            Dim areaWEText As String = lines(4)
            Dim areaCEText As String = lines(5)
            Dim nDataText As String = lines(8)

            ' The column letters are checked before any number, so a bad letter line fails before
            ' the areas and count are parsed.
            Dim columnDef = ColumnDefinition.Parse(headerLine)
            If Not columnDef.Valid Then
                Return Nothing
            End If

            Dim ci = CultureInfo.InvariantCulture
            Dim weArea As Double = 0
            ' Numbers are parsed with the invariant culture, so only a decimal point is accepted.
            If Not Double.TryParse(areaWEText, NumberStyles.Float, ci, weArea) Then
                Return Nothing
            End If

            Dim ceArea As Double = 0
            If Not Double.TryParse(areaCEText, NumberStyles.Float, ci, ceArea) Then
                Return Nothing
            End If

            Dim nDataValue As Integer = 0
            ' NumberStyles.Integer allows surrounding whitespace and a leading sign but no decimal
            ' point, so a count written as "12.0" rejects the header.
            If Not Integer.TryParse(nDataText, NumberStyles.Integer, ci, nDataValue) Then
                Return Nothing
            End If

            Return New Header(experimentTypeText, nDataValue, weArea, ceArea, columnDef)
        End Function
    End Structure

    ''' <summary>
    ''' Each column index is the character position of its letter in the header line. If a letter
    ''' repeats, its last position wins.
    ''' </summary>
    Private Structure ColumnDefinition
        ''' <summary>
        ''' Valid is False only when F, Y or X is missing. In that case the required indices are 0
        ''' and the optional ones are Nothing.
        ''' </summary>
        Public ReadOnly Valid As Boolean
        Public ReadOnly Frequency As Integer
        Public ReadOnly ZReal As Integer
        Public ReadOnly ZImag As Integer
        ''' <summary>
        ''' Time, Voltage and Current are optional. Each is Nothing when its letter does not appear
        ''' in the header line.
        ''' </summary>
        Public ReadOnly Time As Integer?
        Public ReadOnly Voltage As Integer?
        Public ReadOnly Current As Integer?

        ''' <summary>
        ''' Used only for invalid definitions, so all indices remain 0.
        ''' </summary>
        Public Sub New(isValid As Boolean)
            Me.Valid = isValid
        End Sub

        Public Sub New(isValid As Boolean, frequencyColumn As Integer, zRealColumn As Integer, zImagColumn As Integer, timeColumn As Integer?, voltageColumn As Integer?, currentColumn As Integer?)
            Me.Valid = isValid
            Me.Frequency = frequencyColumn
            Me.ZReal = zRealColumn
            Me.ZImag = zImagColumn
            Me.Time = timeColumn
            Me.Voltage = voltageColumn
            Me.Current = currentColumn
        End Sub

        Public Shared Function Parse(l As String) As ColumnDefinition
            ' -1 marks a letter as not found, because 0 is a valid position.
            Dim columns(5) As Integer
            For i As Integer = 0 To columns.Length - 1
                columns(i) = -1
            Next
            For i = 0 To l.Length - 1
                Select Case l(i)
                    Case "F"c
                        columns(0) = i
                    Case "Y"c
                        columns(1) = i
                    Case "X"c
                        columns(2) = i
                    Case "T"c
                        columns(3) = i
                    Case "E"c
                        columns(4) = i
                    Case "I"c
                        columns(5) = i
                End Select
            Next

            ' The frequency, real and imaginary columns are required. For the header "TFYX" the
            ' result is F=1, Y=2, X=3 and T=0; "TFY" is invalid because X is missing.
            If columns(0) = -1 OrElse columns(1) = -1 OrElse columns(2) = -1 OrElse columns(0) = columns(1) OrElse columns(0) = columns(2) OrElse columns(1) = columns(2) Then
                Return New ColumnDefinition(False)
            End If

            ' Each optional slot still at -1 becomes an empty Integer?, so GetValue later returns
            ' Nothing for that column on every row.
            Return New ColumnDefinition(True, columns(0), columns(1), columns(2),
                                        If(columns(3) = -1, New Integer?(), columns(3)),
                                        If(columns(4) = -1, New Integer?(), columns(4)),
                                        If(columns(5) = -1, New Integer?(), columns(5)))
        End Function
    End Structure

    ''' <summary>
    ''' Reads from the current stream position and accepts only potentiostatic or galvanostatic EIS
    ''' experiment types.
    ''' </summary>
    Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
        ' Disposing the StreamReader also closes input, so the caller cannot read the same stream
        ' again after identification.
        Using sr As New IO.StreamReader(input)
            Dim headerDefinition = Header.Parse(sr)
            If Not headerDefinition.HasValue Then
                Return False
            End If

            ' Contains is an ordinal, case-sensitive match. The experiment-type line may hold
            ' other text around either phrase but must keep the exact capitalisation and
            ' punctuation.
            If Not headerDefinition.Value.ExperimentType.Contains("Pot. Dynamic EIS (Impedance)") AndAlso Not headerDefinition.Value.ExperimentType.Contains("Gal. Dynamic EIS (Impedance)") Then
                Return False
            End If

            Return True
        End Using

    End Function

    ''' <summary>
    ''' Missing, NaN and infinite values are not stored.
    ''' </summary>
    Private Shared Sub AddMetadata(metadata As MetadataCollection, name As String, value? As Double)
        If value.HasValue AndAlso Not Double.IsNaN(value.Value) AndAlso Not Double.IsInfinity(value.Value) Then
            metadata.SetOrCreate(name, value.Value)
        End If
    End Sub

    ''' <summary>
    ''' The Double? result lets GetData tell a missing or unparseable field apart from a real zero.
    ''' </summary>
    Private Shared Function GetValue(parts() As String, culture As CultureInfo, index As Integer?) As Double?
        ' A missing or out-of-range index yields Nothing, so short rows do not throw.
        If Not index.HasValue OrElse index.Value < 0 OrElse index.Value >= parts.Length Then
            Return Nothing
        End If
        Dim value As Double = 0
        ' NumberStyles.Float allows surrounding whitespace, a sign, a decimal point and an
        ' exponent such as "1.5E+03". It does not allow thousands separators, so "1,000" returns
        ' Nothing.
        If Not Double.TryParse(parts(index.Value), NumberStyles.Float, culture, value) Then
            Return Nothing
        End If
        Return value
    End Function

    Public Overrides Function GetData(input As IO.Stream) As FileFormatResult
        ' Header.Parse reads the nine header lines here as well, so the loop below starts at the
        ' first data row.
        Using sr As New IO.StreamReader(input)
            Dim headerDefinition = Header.Parse(sr)
            If Not headerDefinition.HasValue OrElse Not headerDefinition.Value.Columns.Valid Then
                ' An unusable header returns an empty FileFormatResult instead of throwing.
                Return New FileFormatResult
            End If

            Dim ci = CultureInfo.InvariantCulture

            Dim delim() As String = {vbTab}
            Dim columns = headerDefinition.Value.Columns

            Dim entries As New List(Of List(Of Double))
            For i = 0 To 5
                entries.Add(New List(Of Double))
            Next

            Dim datapoints As New EISMetaDatapointCollection
            ' The loop reads until end of stream. A blank line splits into a single empty field,
            ' which does not parse, so that row is skipped.
            While Not sr.EndOfStream
                ' Empty fields are kept so that field positions match the column indices.
                Dim parts = sr.ReadLine().Split(delim, StringSplitOptions.None)
                ' Each column index is used directly as a field index into parts. With F=1, for
                ' example, the frequency is read from the second tab-separated field.
                Dim frequency As Double? = GetValue(parts, ci, columns.Frequency)
                Dim zReal As Double? = GetValue(parts, ci, columns.ZReal)
                Dim zImg As Double? = GetValue(parts, ci, columns.ZImag)
                Dim time As Double? = GetValue(parts, ci, columns.Time)
                Dim voltage As Double? = GetValue(parts, ci, columns.Voltage)
                Dim current As Double? = GetValue(parts, ci, columns.Current)

                ' Rows without a parseable frequency, real part or imaginary part are skipped
                ' without notice.
                If frequency.HasValue AndAlso zReal.HasValue AndAlso zImg.HasValue Then
                    ' Each point gets its own collection, which holds only those optional values
                    ' that parsed on this row.
                    Dim md As New MetadataCollection
                    AddMetadata(md, "Time", time)
                    AddMetadata(md, "DCVoltage", voltage)
                    AddMetadata(md, "Current", current)
                    Dim re As Double = zReal.Value
                    ' The sign of the imaginary column is inverted, for example 12.5 becomes
                    ' -12.5.
                    Dim im As Double = -zImg.Value
                    ' Only the imaginary part is negated. The frequency and real part are stored
                    ' exactly as read.
                    Dim p As New EISDatapoint(frequency.Value, re, im)
                    datapoints.Add(New EISMetaDatapoint(p, md))
                End If
            End While

            ' A count mismatch is only logged, and the data read is still returned.
            If datapoints.Count <> headerDefinition.Value.NData Then
                Me.AddLogMessage($"Origalys: Number of datapoints read ({datapoints.Count}) is different to what is stated in the header {headerDefinition.Value.NData}. Check the data.")
            End If

            Dim rd As New EISRawData
            rd.Datapoints.AddRange(datapoints)
            ' All rows go into one raw data set whose points-per-spectrum equals the total number
            ' read.
            rd.SplitMode = FileFormat.SplitMode.NumberOfPoints
            ' If no rows are read this value is 0, and an empty raw data set is still added to the
            ' result.
            rd.NoDatapointsPerSpectrum = datapoints.Count

            Dim ffr As New FileFormat.FileFormatResult
            ffr.RawData.Add(rd)
            Return ffr
        End Using
    End Function
End Class
End Namespace
