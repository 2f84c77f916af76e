Option Explicit On
Option Infer Off
Option Strict On
Imports System.IO
Imports System.Net.Sockets
Imports System.Text

Public Class GeneralNetworking
	''' <summary>
	''' Timeout is in milliseconds, as passed to Task.Delay. A value of -1 waits without limit.
	''' </summary>
	Private Shared Async Function ReadAsyncWithTimeout(stream As Stream, buffer() As Byte, offset As Integer, length As Integer, timeout As Integer) As Task(Of Integer)
		' Wenn kein Timeout angegeben ist, einfach normale Stream.ReadAsync aufrufen
		If timeout = -1 Then
			Return Await stream.ReadAsync(buffer, offset, length)
		End If

		' Sonst mit Timeout
		' Task für das Lesen erzeugen
		Dim readTask As Task(Of Integer) = stream.ReadAsync(buffer, offset, length)

		' Task auf Timeout erzeugen
		Dim timeoutTask As Task = Task.Delay(timeout)

		' Auf den ersten fertig gewordenen Task warten
		If Await Task.WhenAny(readTask, timeoutTask) Is readTask Then
			' wenn readTask zuerst fertig wurde normales Ergebnis zurückgeben
			Return Await readTask
		Else
			' Sonst Fehler auswerfen
			Throw New TimeoutException("Read operation timed out")
		End If
	End Function
	Private Shared Async Function WriteAsyncWithTimeout(stream As Stream, buffer() As Byte, offset As Integer, length As Integer, timeout As Integer) As Task
		' Wenn kein Timeout angegeben ist, einfach normale Stream.WriteAsync aufrufen
		If timeout = -1 Then
			Await stream.WriteAsync(buffer, offset, length)
			Exit Function
		End If

		' Sonst mit Timeout
		' Task für das Schreiben erzeugen
		Dim writeTask As Task = stream.WriteAsync(buffer, offset, length)

		' Task auf Timeout erzeugen
		Dim timeoutTask As Task = Task.Delay(timeout)

		' Auf den ersten fertig gewordenen Task warten
		If Await Task.WhenAny(writeTask, timeoutTask) Is writeTask Then
			' wenn writeTask zuerst fertig wurde normal beenden
			Await writeTask
			Exit Function
		Else
			' Sonst Fehler auswerfen
			Throw New TimeoutException("Write operation timed out")
		End If
	End Function
	''' <summary>
	''' Reads one byte at a time until the collected bytes end with the encoded CRLF, so nothing
	''' after the line end is taken from the stream.
	''' </summary>
	Private Shared Async Function ReadLineAsyncWithTimeout(stream As Stream, Encoding As Encoding, timeout As Integer) As Task(Of String)
		Dim StartArray() As Byte = Encoding.GetBytes(vbCrLf)
		Dim StartLen As Integer = StartArray.Count
		Dim Result As New List(Of Byte)
		Dim buffer(0) As Byte
		Dim GotLength As Integer
		Dim Matched As Boolean
		Do
			Try
				GotLength = Await ReadAsyncWithTimeout(stream, buffer, 0, 1, timeout)
			Catch ex As TimeoutException
				Throw
			End Try
			If GotLength = 0 Then
				Throw New EndOfStreamException("Stream closed before line end")
			End If
			Result.Add(buffer(0))
			GotLength = Result.Count
			' Compare only once as many bytes as the terminator are collected. For example, with
			' UTF-16 the CRLF is 4 bytes, so the last 4 bytes are checked.
			Matched = GotLength >= StartLen
			If Matched Then
				For i As Integer = 0 To StartLen - 1
					If StartArray(i) <> Result(GotLength - StartLen + i) Then
						Matched = False
						Exit For
					End If
				Next
			End If
		Loop Until Matched
		' GotLength equals Result.Count here, so this drops exactly the terminator bytes.
		Return Encoding.GetString(Result.Take(GotLength - StartLen).ToArray)
	End Function
	Private Shared Async Function WriteLineAsyncWithTimeout(stream As Stream, Line As String, encoding As Encoding, TimeOut As Integer) As Task
		' Appends CRLF so ReadLineAsyncWithTimeout can find the line end when it reads with the
		' same encoding.
		Dim buffer() As Byte = encoding.GetBytes(Line & vbCrLf)
		Await WriteAsyncWithTimeout(stream, buffer, 0, buffer.Length, TimeOut)
	End Function
End Class
