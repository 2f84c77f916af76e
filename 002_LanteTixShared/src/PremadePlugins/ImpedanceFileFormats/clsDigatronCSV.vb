' Reads semicolon-separated text whose header row names the columns "ActFreq", "Zreal1" and
' "Zimg1". IdentifyFile first requires the stream to pass an ASCII-text check, then scans every
' line for that header. GetData reads line by line. Once the header is seen, it records the column
' positions and treats each later line as a data row. It divides the real and imaginary values by
' 1000 and collects all points into one EISRawData.
Namespace PremadePlugins.ImpedanceFileFormats
Public Class clsDigatronCSV
    Inherits LanteTix_SDK.Plugins.LanteTixPlugin_FileFormat
    Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
        If Not CommonMethods.IsASCIIText(input, 16384, 90) Then Return False
        input.Seek(0, IO.SeekOrigin.Begin)
        Try
            input.Seek(0, IO.SeekOrigin.Begin)
            Using SR As New IO.StreamReader(input)
                While Not SR.EndOfStream
                    Dim line As String = SR.ReadLine()
                    ' The three names only need to appear somewhere in one line, so the header may
                    ' follow any number of preamble lines.
                    If line.Contains("Zreal1") AndAlso line.Contains("Zimg1") AndAlso line.Contains("ActFreq") Then
                        Return True
                    End If
                End While
                Return False
            End Using
        Catch
            Return False
        End Try


    End Function

    Public Overrides Function GetData(input As IO.Stream) As LanteTix_SDK.Common.FileFormat.FileFormatResult
        Dim result As New LanteTix_SDK.Common.FileFormat.FileFormatResult
        Dim rawData As New LanteTix_SDK.Common.FileFormat.EISRawData
        input.Seek(0, IO.SeekOrigin.Begin)
        Using sr As New IO.StreamReader(input)
            ' recording switches on at the first header line. Until then every column index stays
            ' at -1.
            Dim recording As Boolean = False
            Dim iFreq As Integer = -1
            Dim iFreq2 As Integer = -1
            Dim iReal As Integer = -1
            Dim iImag As Integer = -1
            While (Not sr.EndOfStream)
                Dim sLine As String = sr.ReadLine()
                ' Rows are handled before the header test below. This way a header line is not
                ' read as data when it first switches recording on.
                If recording Then
                    ' Any exception in a row is swallowed, so that line is skipped. Examples are a
                    ' row too short for an index, or an index still at -1.
                    Try
                        Dim parts = Split(sLine, ";")
                        Dim def As Integer
                        def = -1
                        ' ActFreq is used when its cell is numeric, with SetFreq as the fallback.
                        ' If neither cell is numeric, def stays -1 and the row is not added.
                        If iFreq > -1 AndAlso IsNumeric(parts(iFreq)) Then
                            def = iFreq
                        ElseIf iFreq2 > -1 AndAlso IsNumeric(parts(iFreq2)) Then
                            def = iFreq2
                        End If
                        If IsNumeric(parts(iReal)) AndAlso IsNumeric(parts(iImag)) AndAlso def > -1 Then
                            Dim ActFreq As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(parts(def))
                            ' Both parts are divided by 1000, so a cell of 12.5 becomes 0.0125.
                            Dim ZR As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(parts(iReal)) / 1000.0
                            Dim ZI As Double = quasaNia.GeneralTools.modGeneralTools.StringToDouble(parts(iImag)) / 1000

                            rawData.Datapoints.Add(New LanteTix_SDK.Common.FileFormat.EISMetaDatapoint(ActFreq, ZR, ZI))
                        End If

                    Catch

                    End Try

                End If
                If sLine.Contains("Zreal1") AndAlso sLine.Contains("Zimg1") AndAlso sLine.Contains("ActFreq") Then
                    recording = True
                    Dim parts = Split(sLine, ";")
                    ' Indexes come from exact cell matches, while the header test above uses
                    ' Contains. A name found only inside a larger cell therefore leaves its index
                    ' at -1. A later header line overwrites the indexes.
                    For j = 0 To parts.Count - 1
                        If parts(j) = "ActFreq" Then iFreq = j
                        If parts(j) = "Zreal1" Then iReal = j
                        If parts(j) = "Zimg1" Then iImag = j
                        If parts(j) = "SetFreq" Then iFreq2 = j
                    Next
                End If
            End While
        End Using
        ' The raw data is added even when it holds no points, and no split settings are set on it
        ' here.
        result.RawData.Add(rawData)

        Return result
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Export files of Digatron Devices in CSV Format"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "DigatronCSV"
        End Get
    End Property
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 3
        End Get
    End Property
End Class
End Namespace
