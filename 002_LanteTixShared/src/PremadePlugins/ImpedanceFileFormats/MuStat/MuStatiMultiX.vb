' Reads XML impedance files into a single spectrum. When the stream can seek, IdentifyFile first
' checks that the opening bytes start with an XML declaration and then rewinds. It then
' deserializes into MTEISPFormat and accepts the file if any curve is typed "NYQUIST". GetData
' repeats the deserialization, takes the first such curve, requires its technic id to be "EISP",
' and turns the comma-separated point columns into numeric arrays through points.Split. Any failed
' check in GetData gives an empty result rather than an error.
Imports System.IO
Imports System.Linq
Imports System.Globalization
Imports System.Xml
Imports System.Xml.Serialization
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Common

Namespace PremadePlugins.ImpedanceFileFormats.MuStat
Public Class MuStatiMultiX
	Inherits LanteTixPlugin_FileFormat

	Public Overrides Function IdentifyFile(input As Stream) As Boolean
		' A stream that cannot seek skips this header check and goes straight to deserialization.
		If input.CanSeek Then
			Dim Buffer(32) As Byte '33Bytes
			Dim read = input.Read(Buffer, 0, Buffer.Length)
			input.Seek(0, SeekOrigin.Begin)
			If Not System.Text.Encoding.ASCII.GetString(Buffer, 0, read).StartsWith("<?xml ") Then Return False
		End If

		Dim tempReader As New XmlSerializer(GetType(MTEISPFormat))
		Try
            ' Only XmlException and InvalidOperationException are turned into False here.
            Using tempXmlReader = XmlReader.Create(input)
                If tempReader.CanDeserialize(tempXmlReader) Then
                    Dim tempEcc As MTEISPFormat = tempReader.Deserialize(tempXmlReader)
                    If tempEcc.curves Is Nothing Then Return False
                    For Each entry In tempEcc.curves
                        If entry.TypeEISCurve = "NYQUIST" Then
                            Return True
                        End If
                    Next
                End If
            End Using
		Catch ex As XmlException
			Return False
		Catch ex As InvalidOperationException
			Return False
		End Try

		Return False
	End Function

	Public Overrides ReadOnly Property Name As String
		Get
			Return "MuStatiMultiX"
		End Get
	End Property

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Reads MicroStat-i MultiX .mteisp files."
		End Get
	End Property

    Public Overrides Function GetData(input As Stream) As FileFormatResult
        Dim ret As New FileFormatResult
        Dim ReaderXML As New XmlSerializer(GetType(MTEISPFormat))
        Using ReadXML = XmlReader.Create(input)
            If Not ReaderXML.CanDeserialize(ReadXML) Then Return ret
            Dim TempFile As MTEISPFormat = ReaderXML.Deserialize(ReadXML)
            If TempFile.curves Is Nothing Then Return ret
            Dim SpecCurve = TempFile.curves.Where(Function(c) c.TypeEISCurve = "NYQUIST").FirstOrDefault
            If SpecCurve Is Nothing Then Return ret
            ' Only curves whose technic id is "EISP" are read; any other technique gives an empty
            ' result.
            If SpecCurve.technic.id <> "EISP" Then Return ret
            ' The potential column is used as the frequency array handed to the spectrum.
            Dim Time = points.Split(SpecCurve.points.time)
            Dim Freq = points.Split(SpecCurve.points.potential)

            ' The i1 column is negated point by point, so "3.5" becomes -3.5.
            Dim ReImp = points.Split(SpecCurve.points.i1).Select(Function(v) -v).ToArray

            Dim mSpec As New ImpedanceSpectrum(Time, Freq, ReImp)

            ret.Spectra.Add(mSpec)


        End Using


        Return ret
        End Function

    End Class


	Public Class points
		Public Property time As String
		Public Property potential As String
		Public Property i1 As String
		Public Property i2 As String
		Public Property ecl As String
		Public Property overload As String

		Public Shared Function Split(s As String) As Double()
			' Entries that do not parse as invariant-culture floats are dropped, so "1.5,abc,,2e3"
			' gives {1.5, 2000}. Each column is filtered on its own, so arrays built from
			' different columns can end up with different lengths.
			Return s.Split(","c).Where(Function(p) WhereState(p)).Select(Function(p) SelectState(p)).ToArray
		End Function


		Private Shared Function WhereState(p As String) As Boolean
			Dim d As Double
			' TryParse only tests the entry, and SelectState parses it again to get the value, so
			' both must use the same style and culture.
			Return Double.TryParse(p, NumberStyles.Float, CultureInfo.InvariantCulture, d)
		End Function

		Private Shared Function SelectState(p As String) As Double
			Return Double.Parse(p, NumberStyles.Float, CultureInfo.InvariantCulture)
		End Function

	End Class


	Public Class technic
		<XmlAttribute("id")>
		Public Property id As String
	End Class

	Public Class parameter
		Public Property id As String
		<XmlText>
		Public Property value As Double
	End Class
End Namespace
