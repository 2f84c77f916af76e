' Recognises a binary file by its header: two little-endian Int16 values (version 8 or 9, then
' revision 15 to 19) followed by a length-prefixed string that must equal EISFILE.
Imports System.IO

Namespace FileHandling.FileFormats
	Public Class clsRelaxEISLegacy
		Public Shared Function IdentifyFile(fn As String) As Boolean
			Try
				Using FS As New FileStream(fn, FileMode.Open, FileAccess.Read)
					Using BR As New BinaryReader(FS)
						If FS.Length < 30 Then Call BR.Close() : Return False
						Dim Version As Short = BR.ReadInt16
						Dim Rev As Short = BR.ReadInt16
						Dim Tag As String = BR.ReadString
						If Version <> 8 AndAlso Version <> 9 Then Return False
						If Rev <> 15 AndAlso Rev <> 16 AndAlso Rev <> 17 AndAlso Rev <> 18 AndAlso Rev <> 19 Then Return False
						If Tag <> "EISFILE" Then Return False
						Return True
					End Using
				End Using
			Catch
				' Any open or read failure, including a malformed string prefix, is treated as not
				' recognised.
				Return False
			End Try
		End Function
	End Class
End Namespace
