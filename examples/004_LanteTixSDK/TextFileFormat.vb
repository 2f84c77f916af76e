Imports System.Globalization
Imports System.IO
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins

''' <summary>
''' A minimal file-format plug-in: a text file starting with "# LanteTix example text file",
''' "# Name: value" lines as metadata, and one "frequency real imaginary" line per point.
''' </summary>
Public Class TextFileFormat
    Inherits LanteTixPlugin_FileFormat

    Private Const Header As String = "# LanteTix example text file"

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Example text file"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Reads whitespace separated frequency, real and imaginary columns."
        End Get
    End Property

    Public Overrides Function IdentifyFile(input As Stream) As Boolean
        Return New StreamReader(input).ReadLine() = Header
    End Function

    Public Overrides Function GetData(input As Stream) As FileFormatResult
        Dim frequencies As New List(Of Double), zReal As New List(Of Double), zImag As New List(Of Double)
        Dim metadata As New List(Of Metadata)
        Dim reader As New StreamReader(input)
        Do While Not reader.EndOfStream
            Dim line = reader.ReadLine().Trim()
            If line.StartsWith("#") Then
                Dim parts = line.TrimStart("#"c).Split(":"c)
                Dim value As Double
                If parts.Length = 2 AndAlso Double.TryParse(parts(1), NumberStyles.Float, CultureInfo.InvariantCulture, value) Then
                    metadata.Add(New Metadata(parts(0).Trim(), value))
                End If
            ElseIf line <> "" Then
                Dim columns = line.Split({" "c, vbTab}, StringSplitOptions.RemoveEmptyEntries).Select(Function(c) Double.Parse(c, CultureInfo.InvariantCulture)).ToArray()
                frequencies.Add(columns(0))
                zReal.Add(columns(1))
                zImag.Add(columns(2))
            End If
        Loop

        Dim result As New FileFormatResult
        result.Spectra.Add(New ImpedanceSpectrum(frequencies, zReal, zImag, metadata.ToArray()) With {.Datasource = Name})
        Return result
    End Function

End Class
