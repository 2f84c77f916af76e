Option Explicit On
Option Infer Off
Option Strict On
Imports System.IO
Imports System.Security.Cryptography
Namespace Security
Public Class clsAES
	''' <summary>
	''' The argument checks only set Success and do not return early, so callers must test Success
	''' before using the result.
	''' </summary>
	Public Shared Function EncryptBytesToBytes_Aes(plainText() As Byte, Key() As Byte, IV() As Byte, ByRef Success As Boolean) As Byte()
		Success = True
		' Check arguments.
		If plainText Is Nothing OrElse plainText.Length <= 0 Then Success = False
		If Key Is Nothing OrElse Key.Length <= 0 Then Success = False
		If IV Is Nothing OrElse IV.Length <= 0 Then Success = False

		' Declare the stream used to encrypt to an in memory
		' array of bytes.
		Dim encrypted() As Byte

		' Create an Aes object
		' with the specified key and IV.
		Using Aes As AesCryptoServiceProvider = New System.Security.Cryptography.AesCryptoServiceProvider
			' AES needs a 16, 24 or 32 byte key and a 16 byte IV. Other lengths throw here, and
			' the exception is not caught.
			Aes.Key = Key
			Aes.IV = IV

			' Create an encryptor to perform the stream transform.
			Dim encryptor As ICryptoTransform = Aes.CreateEncryptor(Aes.Key, Aes.IV)

			' Create the streams used for encryption.
			Using ms As New MemoryStream()
				Using cs As New CryptoStream(ms, encryptor, CryptoStreamMode.Write)
					Using bw As New BinaryWriter(cs)
						'Write all data to the stream.
						bw.Write(plainText)
					End Using
					' This runs after the writer is disposed, which closes the CryptoStream and
					' writes the final padded block. ToArray still works on the closed
					' MemoryStream.
					encrypted = ms.ToArray()
				End Using
			End Using
		End Using

		Return encrypted
	End Function
	''' <summary>
	''' Any failure, such as a wrong key or bad padding, returns an empty array with Success =
	''' False.
	''' </summary>
	Public Shared Function DecryptBytesFromBytes_Aes(cipherText() As Byte, Key() As Byte, IV() As Byte, ByRef Success As Boolean) As Byte()
		Success = True
		' Check arguments.
		If cipherText Is Nothing OrElse cipherText.Length <= 0 Then Success = False
		If Key Is Nothing OrElse Key.Length <= 0 Then Success = False
		If IV Is Nothing OrElse IV.Length <= 0 Then Success = False

		Dim decrypted() As Byte
		Try
			' Create an Aes object
			' with the specified key and IV.
			Using Aes As AesCryptoServiceProvider = New System.Security.Cryptography.AesCryptoServiceProvider
				Aes.Key = Key
				Aes.IV = IV

				' Create a decrytor to perform the stream transform.
				Dim decryptor As ICryptoTransform = Aes.CreateDecryptor(Aes.Key, Aes.IV)

				' Create the streams used for decryption.
				Using ms As New MemoryStream()
					Using csDecrypt As New CryptoStream(ms, decryptor, CryptoStreamMode.Write)
						csDecrypt.Write(cipherText, 0, cipherText.Length)
						' Completes decryption and removes the padding before ms is read.
						csDecrypt.FlushFinalBlock()
					End Using
					decrypted = ms.ToArray()
				End Using
			End Using
		Catch
			Success = False
			Return New Byte() {}
		End Try
		Return decrypted
	End Function
End Class
End Namespace
