' Recognizes and reads MATLAB .mat files holding one impedance spectrum in a variable named
' Nyquist, with optional NumericalData and DescriptData variables. IdentifyFile checks the text
' header when the stream can seek, then parses the file with MatFileReader and accepts it only if
' Nyquist is a 2-D array with five rows and a count divisible by five. GetData parses again,
' builds one spectrum from Nyquist, adds a DC voltage and a data source text when those variables
' fit, and returns an empty result if parsing fails or no points were read.
Imports MatFileHandler
Imports System.Text.RegularExpressions
Imports LanteTix_SDK.Common
Imports System.Numerics
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats.Batixt

    Public Class BatixtABMatlab
        Inherits LanteTixPlugin_FileFormat

        Public Overrides ReadOnly Property Description As String
            Get
                Return "Reads Batixt AB data files in .mat format"
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                Return "BatixtABMatFiles"
            End Get
        End Property

        Public Overrides Function IdentifyFile(input As IO.Stream) As Boolean
            If input.CanSeek Then
                'check if it could be a mat file with RegEx
                Dim Buffer(18) As Byte
                ' Nineteen bytes is the length of a header such as "MATLAB 5.0 MAT-file"; the
                ' stream is rewound right after reading so the parser below starts at the
                ' beginning.
                Dim l = input.Read(Buffer, 0, Buffer.Length)
                input.Seek(0, IO.SeekOrigin.Begin)
                ' A stream shorter than the header cannot match.
                If l < Buffer.Length Then Return False
                Dim str = System.Text.Encoding.ASCII.GetString(Buffer, 0, l)

                Dim free As New Regex("MATLAB \d+\.\d+ MAT-file")
                If Not free.IsMatch(str) Then
                    Return False
                End If
            End If

            ' Any parse error means the stream is not this format, so exceptions become False.
            Try
                Dim file = (New MatFileReader(input)).Read()

                Dim nyquistvariable = file.Variables.FirstOrDefault(Function(Item As IVariable) Item.Name = "Nyquist")

                If IsVariableOk(nyquistvariable) Then
                    ' The element count must be a multiple of five so GetData can step through it
                    ' in groups of five without reading past the end.
                    If (nyquistvariable.Value.Count Mod 5 = 0) Then
                        Return True
                    End If
                End If

                Return False
            Catch ex As Exception
                Return False
            End Try

        End Function

        Public Overrides Function GetData(input As IO.Stream) As FileFormat.FileFormatResult
            Dim res As New FileFormat.FileFormatResult

            Try
                Dim file = (New MatFileReader(input)).Read()

                Dim imp As New ImpedanceSpectrum

                Dim nyquistvariable = file.Variables.FirstOrDefault(Function(Item As IVariable) Item.Name = "Nyquist")
                Dim numericalDatavariable = file.Variables.FirstOrDefault(Function(Item As IVariable) Item.Name = "NumericalData")
                Dim descriptDatavariable = file.Variables.FirstOrDefault(Function(Item As IVariable) Item.Name = "DescriptData")

                If IsVariableOk(nyquistvariable) Then
                    Dim complexData = nyquistvariable.Value.ConvertToComplexArray
                    If Not complexData Is Nothing Then
                        ' Each group of five values is one point: element 0 is the complex
                        ' impedance and the real part of element 2 is the frequency. With 15
                        ' values, points come from indices 0, 5 and 10 with frequencies from 2, 7
                        ' and 12; the other values in each group are ignored.
                        For i = 0 To complexData.Length - 1 Step 5
                            Dim impedance As Complex = complexData(i)
                            Dim frequency As Double = complexData(i + 2).Real

                            imp.Data.Add(New EISDatapoint(frequency, impedance.Real, impedance.Imaginary, True))
                        Next
                    End If
                End If

                If Not numericalDatavariable Is Nothing Then
                    ' At least ten values are required, but only index 1 is read, stored as
                    ' DCVoltage metadata.
                    If numericalDatavariable.Value.Count >= 10 Then
                        Dim numericalData = numericalDatavariable.Value.ConvertToDoubleArray
                        If Not numericalData Is Nothing Then
                            Dim dcvoltage = numericalData(1)
                            imp.Metadata.SetOrCreate("DCVoltage", dcvoltage)
                        End If

                    End If
                End If

                If Not descriptDatavariable Is Nothing Then
                    If descriptDatavariable.Value.Count Mod 5 = 0 Then
                        Dim descriptData = descriptDatavariable.Value.ConvertToDoubleArray
                        If descriptData Is Nothing Then descriptData = New Double() {}
                        ' Takes every fifth value starting at index 0, converts each to a byte and
                        ' stops at the first zero, giving a zero-terminated ASCII string for
                        ' Datasource; a value that rounds outside 0 to 255 makes CByte throw,
                        ' which the catch turns into an empty result.
                        Dim descriptChars As Byte() = descriptData.Where(Function(x, i) i Mod 5 = 0).Select(Of Byte)(Function(x) CByte(x)).TakeWhile(Function(b) b > 0).ToArray
                        If descriptChars.Length > 0 Then
                            Dim descriptString As String = System.Text.Encoding.ASCII.GetString(descriptChars)
                            imp.Datasource = descriptString
                        End If
                    End If
                End If

                ' Without impedance points the spectrum is dropped, even if metadata or a data
                ' source was read.
                If imp.Data.Count = 0 Then
                    Return res 'no data available
                End If

                res.Spectra.Add(imp)
            Catch ex As Exception
                ' The spectrum is added only as the last step of the Try, so a failure anywhere
                ' returns an empty result after logging.
                MyBase.AddLogMessage($"Failed to read BatixtAB data: {ex.Message}")
                Return res
            End Try

            Return res
        End Function

        ''' <summary>
        ''' A usable variable is non-null, two-dimensional, and has 5 as its first dimension, which
        ''' the five-value stepping in GetData relies on.
        ''' </summary>
        Private Shared Function IsVariableOk(variable As IVariable) As Boolean
            Return Not variable Is Nothing AndAlso Not variable.Value Is Nothing AndAlso
                Not variable.Value.Dimensions Is Nothing AndAlso variable.Value.Dimensions.Length = 2 AndAlso
                variable.Value.Dimensions(0) = 5
        End Function

    End Class


End Namespace
