' Imports semicolon-separated CMWTEC exports in which each data row carries one impedance spectrum
' spread over numbered FQn, Rn and Xn columns. IdentifyFile accepts a file whose header has an
' empty first cell, at least eight fields, the "Number" and "Batt ID" columns and at least three
' complete triples, followed by a line starting with "TestSetupData-->;". GetData reads the same
' header and asks FindDataCount for the highest triple index. It then hands every later row to
' GetSpectrum and keeps the spectra it returns.
Imports System.IO
Imports System.Text.RegularExpressions
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins

Namespace PremadePlugins.ImpedanceFileFormats.CMWTEC
Public Class CMWTECCSV
	Inherits LanteTixPlugin_FileFormat

	''' <summary>
	''' Field value that marks a row as holding impedance data; rows without it are skipped.
	''' </summary>
	Private Const ImpedanceTestMarker As String = "ProfileData A-->"
	''' <summary>
	''' Captures the digits after "FQ" so FindDataCount can look for the matching R and X headers;
	''' "FQ12" yields "12".
	''' </summary>
	Private Shared ReadOnly rxFreq As Regex = New Regex("^FQ(\d+)$", RegexOptions.Compiled)
	Private Shared ReadOnly rxRe As Regex = New Regex("^R(\d+)$", RegexOptions.Compiled)
	Private Shared ReadOnly rxIm As Regex = New Regex("^X(\d+)$", RegexOptions.Compiled)

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Imports CSV files by CMWTEC."
		End Get
	End Property

	Public Overrides ReadOnly Property Name As String
		Get
			Return "CMWTEC-CSV"
		End Get
	End Property

	Public Overrides Function IdentifyFile(input As Stream) As Boolean
		Using reader As StreamReader = New StreamReader(input)
			Dim line As String = reader.ReadLine()

			If String.IsNullOrEmpty(line) Then Return False

			Dim vals As String() = line.Split(";"c)
			If vals.Length < 8 Then Return False
			If Not String.IsNullOrEmpty(vals(0)) Then Return False

			' Three triples is the same minimum that GetData and GetSpectrum require.
			If vals.Contains("Number") AndAlso vals.Contains("Batt ID") AndAlso FindDataCount(vals.ToList) >= 3 Then
				line = reader.ReadLine()
				If String.IsNullOrEmpty(line) Then Return False
				Return line.StartsWith("TestSetupData-->;")
			End If

			Return False
		End Using
	End Function

	Public Overrides Function GetData(input As Stream) As FileFormatResult
		Dim result As FileFormatResult = New FileFormatResult()

		Using reader As StreamReader = New StreamReader(input)
			Dim line As String = reader.ReadLine()

			If String.IsNullOrEmpty(line) Then Return result

			Dim headers As List(Of String) = line.Split(";"c).ToList
			Dim nData As Integer = FindDataCount(headers)

			If nData < 3 Then Return result

			While Not reader.EndOfStream
				line = reader.ReadLine()
				' Rows without the marker hit Return Nothing, which for this tuple type gives (0,
				' Nothing), so Item2 is Nothing and the row is dropped just like the (-1, Nothing)
				' failures.
				Dim spectrum As ImpedanceSpectrum = GetSpectrum(line, headers, nData).Item2

				If spectrum IsNot Nothing Then result.Spectra.Add(spectrum)
			End While
		End Using

		Return result
	End Function

	Private Shared Function GetSpectrum(line As String, headers As List(Of String), nData As Integer) As (Integer, ImpedanceSpectrum)
		Dim points As List(Of EISDatapoint) = New List(Of EISDatapoint)()
		Dim invC As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
		Dim nbrStyle As Globalization.NumberStyles = Globalization.NumberStyles.Float
		Dim vals As String() = line.Split(";"c)
		Dim dataStarts As Boolean = False

		For i As Integer = 0 To vals.Length - 1
			If vals(i) = ImpedanceTestMarker Then
				dataStarts = True
				Exit For
			End If
		Next

		If Not dataStarts Then Return Nothing

		Dim iTestNumber As Integer = headers.IndexOf("Number")
		Dim nTestNumber As Integer

		If Not Integer.TryParse(vals(iTestNumber), nTestNumber) Then Return New ValueTuple(Of Integer, ImpedanceSpectrum)(-1, Nothing)

		' Stops at the first index lacking any of its three columns: with triples 1 to 3 and 5,
		' nData is 5 but only points 1 to 3 are read.
		For i As Integer = 1 To nData
			Dim iFreq As Integer = headers.IndexOf(String.Format("FQ{0}", i))
			Dim iRe As Integer = headers.IndexOf(String.Format("R{0}", i))
			Dim iIm As Integer = headers.IndexOf(String.Format("X{0}", i))
			Dim freq As Double
			Dim re As Double
			Dim im As Double

			If iTestNumber = -1 OrElse iFreq = -1 OrElse iRe = -1 OrElse iIm = -1 Then Exit For
			' One unparseable value rejects the whole row; parsing uses the invariant culture, so
			' the decimal separator is a point.
			If Not Double.TryParse(vals(iFreq), nbrStyle, invC, freq) OrElse Not Double.TryParse(vals(iRe), nbrStyle, invC, re) OrElse Not Double.TryParse(vals(iIm), nbrStyle, invC, im) Then Return New ValueTuple(Of Integer, ImpedanceSpectrum)(-1, Nothing)
			' Zero, negative or NaN frequencies drop just that point instead of the row.
			If Not freq > 0 Then Continue For
			' Real and imaginary parts are divided by 1000, so R=25 is stored as 0.025.
			points.Add(New EISDatapoint(freq, re / 1000.0, im / 1000.0))
		Next

		If points.Count < 3 Then Return New ValueTuple(Of Integer, ImpedanceSpectrum)(-1, Nothing)

		Dim spectrum As ImpedanceSpectrum = New ImpedanceSpectrum(points)
		Dim iTemp As Integer = headers.IndexOf("TE")
		Dim temp As Double

		If iTemp > -1 AndAlso Double.TryParse(vals(iTemp), nbrStyle, invC, temp) Then spectrum.Metadata.Add("Temperature", temp)

		spectrum.Metadata.Add("Test Number", nTestNumber)
		Return New ValueTuple(Of Integer, ImpedanceSpectrum)(nTestNumber, spectrum)
	End Function

	Private Shared Function FindDataCount(headers As List(Of String)) As Integer
		Dim nData As Integer = 0

		For i As Integer = 0 To headers.Count - 1
			Dim m As Match = rxFreq.Match(headers(i))
			If Not m.Success Then Continue For
			Dim nIdx As String = m.Groups(1).Value
			If Not headers.Contains(String.Format("R{0}", nIdx)) OrElse Not headers.Contains(String.Format("X{0}", nIdx)) Then Continue For
			' Keeps the largest index, not the count: FQ1, FQ2 and FQ10 with their R and X columns
			' give 10.
			nData = Math.Max(nData, Integer.Parse(nIdx))
		Next

		Return nData
	End Function
End Class
End Namespace
