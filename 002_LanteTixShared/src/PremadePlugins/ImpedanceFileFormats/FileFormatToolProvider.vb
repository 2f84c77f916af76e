' Chooses the file-format plugin for some input by offering its bytes to each available tool in
' turn. The filename and stream overloads turn their input into a byte array and pass it to the
' byte-array overload. The filename overload then sets the path on the chosen tool. Any failure is
' reported through OnMessage and returns Nothing.
Imports LanteTix_SDK.Common.FileFormat
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.Tools

Namespace PremadePlugins.ImpedanceFileFormats
Public Class FileFormatToolProvider
	Inherits ToolProvider(Of LanteTixPlugin_FileFormat)

	Public Function GetCorrectTool(filename As String) As LanteTixPlugin_FileFormat
		Try
			Dim data = IO.File.ReadAllBytes(filename)
			Dim f = GetCorrectTool(data)
			If f IsNot Nothing Then f.SourcePath = filename
			Return f
		Catch ex As Exception
			OnMessage("Select correct format", ex)
			Return Nothing
		End Try
	End Function

	Public Function GetCorrectTool(input As IO.Stream) As LanteTixPlugin_FileFormat
		If Not input.CanRead Then
			OnMessage("GetCorrectTool", New ArgumentException("The stream does not support reading."))
			Return Nothing
		End If

		Dim buffer As New List(Of Byte)
		Dim b() As Byte = New Byte(4096 - 1) {}

		' Reads 4096-byte chunks until Read returns 0. A read error throws away what was gathered
		' and returns Nothing.
		Do
			Try
				Dim r = input.Read(b, 0, b.Length)
				If r = 0 Then Exit Do

				For i = 0 To r - 1
					buffer.Add(b(i))
				Next
			Catch ex As Exception
				buffer.Clear()
				buffer.TrimExcess()
				OnMessage("Select correct format", ex)
				Return Nothing
			End Try
		Loop

		'Copy to an array
		Dim data As Byte() = buffer.ToArray()
		buffer.Clear()
		buffer.TrimExcess()
		Return GetCorrectTool(data)
	End Function

	Public Function GetCorrectTool(input As Byte()) As LanteTixPlugin_FileFormat
		Try
			For Each t In AvailableTools
				Try
					' The first tool in AvailableTools order that claims the bytes wins. A tool
					' that throws is skipped.
					If t.IdentifyFile(input) Then
						t.SourcePath = Nothing
						Return t
					End If
				Catch ex As Exception

				End Try
			Next

			'Default to text file
			Return GetTool("UnknownFile")
		Catch ex As Exception
			OnMessage("Select correct format", ex)
			Return Nothing
		End Try
	End Function

End Class
End Namespace
