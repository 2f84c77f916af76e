' Reads tab-separated ASCII exports with three columns, namely real part, imaginary part and
' frequency, in either of two column orders. The exact header text on the first line both
' identifies the file and sets the column positions. Every later line that splits into exactly
' three numbers becomes one data point of a single spectrum.
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports System.IO
Namespace PremadePlugins.ImpedanceFileFormats
Public Class VersaStudioExport
    Inherits LanteTixPlugin_FileFormat

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Imports Versastudio ASCII Exports with Zre|-Zim|Frequency or Frequency|Zre|-Zim data"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "VersaStudioAscii"
        End Get
    End Property

    Public Overrides Function IdentifyFile(input As Stream) As Boolean
        Using s As New StreamReader(input)
            Dim l = s.ReadLine
            Return (l = "Zre (ohms)" & ControlChars.Tab & "Zim (ohms)" & ControlChars.Tab & "Frequency (Hz)") _
                OrElse (l = "Frequency (Hz)" & ControlChars.Tab & "Zre (ohms)" & ControlChars.Tab & "Zim (ohms)")
        End Using
    End Function

    Public Overrides Function GetData(input As Stream) As FileFormatResult
        Dim Specs As New ImpedanceSpectrum
        Dim ret As New FileFormatResult

        Using s As New StreamReader(input)
            Dim CultureEN As Globalization.CultureInfo = Globalization.CultureInfo.CreateSpecificCulture("en-US")

            Dim IndexZreal As Integer
            Dim IndexZimag As Integer
            Dim IndexFreq As Integer

            ' Any header other than the two known ones returns the result without a spectrum.
            Select Case s.ReadLine
                Case "Zre (ohms)" & ControlChars.Tab & "Zim (ohms)" & ControlChars.Tab & "Frequency (Hz)"
                    IndexFreq = 2
                    IndexZreal = 0
                    IndexZimag = 1
                Case "Frequency (Hz)" & ControlChars.Tab & "Zre (ohms)" & ControlChars.Tab & "Zim (ohms)"
                    IndexFreq = 0
                    IndexZreal = 1
                    IndexZimag = 2
                Case Else
                    Return ret
            End Select

            Do Until s.EndOfStream
                Dim Splitline As String() = Split(s.ReadLine, vbTab)
                Dim Freq As Double
                Dim ZReal As Double
                Dim ZImag As Double

                ' Lines with a different field count, or with any value that fails en-US float
                ' parsing, are skipped with no error, and the import goes on.
                If Splitline.Count = 3 Then
                    If Double.TryParse(Splitline(IndexFreq), Globalization.NumberStyles.Float, CultureEN, Freq) Then
                        If Double.TryParse(Splitline(IndexZreal), Globalization.NumberStyles.Float, CultureEN, ZReal) Then
                            If Double.TryParse(Splitline(IndexZimag), Globalization.NumberStyles.Float, CultureEN, ZImag) Then
                                Specs.Data.Add(New EISDatapoint(Freq, ZReal, -ZImag))
                            End If
                        End If
                    End If
                End If
            Loop
            ' A file with a valid header but no parsable rows yields no spectrum.
            If Specs.Data.Count > 0 Then ret.Spectra.Add(Specs)
        End Using

        Return ret
    End Function
End Class
End Namespace
