' Stores an identifier array in an AES-encrypted file and checks keys against a hash derived from
' that identifier. Subclasses supply the key bytes, a three-byte mechanism tag, the split strings,
' the salt, the replacement table and the conversion between identifiers and bytes. SaveToFile
' writes a fresh IV followed by ciphertext; CheckFile reverses this, checks the tag and hands the
' rest to DisectDataFromFile. GetKeyHash mixes hashes of the first five identifier values into a
' 32-byte SHA-256 digest, which both CompareKey overloads compare byte by byte.
Option Explicit On
Option Infer Off
Option Strict On
Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Namespace Security
Public MustInherit Class clsBaseKey
	Protected MustOverride Sub FillReplacer(ByRef Replacer As Dictionary(Of String, String))
	Protected MustOverride ReadOnly Property Key As Byte()
	Protected MustOverride ReadOnly Property MechanismIdentifier As Byte()
	Protected MustOverride ReadOnly Property SplitKey As String()
	Protected MustOverride ReadOnly Property CompanySalt As String
	Protected MustOverride Function GetDataForFile(Identifier() As Object, ByRef Success As Boolean) As Byte()
	Protected MustOverride Function DisectDataFromFile(Contents() As Byte, ByRef Success As Boolean) As Object()
	''' <summary>
	''' Interleaves two 32-byte SHA-256 hashes into 64 bytes: product hash byte i goes to index 2i
	''' and company hash byte i to 2i+1, so i=3 fills Total(6) and Total(7).
	''' </summary>
	Private Function GetIdent(ProductName As String, CompanyName As String, Build As String) As String
		Dim SHA256Prov As New System.Security.Cryptography.SHA256CryptoServiceProvider
		Dim ProductNameHash() As Byte = SHA256Prov.ComputeHash(System.Text.Encoding.Unicode.GetBytes(ProductName & Build))
		Dim CompanyNameHash() As Byte = SHA256Prov.ComputeHash(System.Text.Encoding.Unicode.GetBytes(CompanyName & CompanySalt))
		Dim Total((ProductNameHash.Count + CompanyNameHash.Count) - 1) As Byte
		Dim c As Integer = 0
		For i As Integer = 0 To ProductNameHash.Count - 1
			Total(c) = ProductNameHash(i)
			Total(c + 1) = CompanyNameHash(i)
			c += 2
		Next
		Return Bytes_To_String(Total, AddressOf FillReplacer)
	End Function
	Public Function CheckFile(filename As String, ByRef IdentifierFromFile() As Object) As Boolean
		If Not File.Exists(filename) Then Return False
		Dim AllBytes() As Byte = File.ReadAllBytes(filename)
		' The file needs the 16-byte IV plus at least one byte of ciphertext.
		If AllBytes.Count < 17 Then Return False
		Dim IV(0 To 15) As Byte
		Array.Copy(AllBytes, IV, 16)
		Dim Data(0 To AllBytes.Count - 16 - 1) As Byte
		Array.Copy(AllBytes, 16, Data, 0, Data.Length)
		Dim Success As Boolean = False
		' The AES key is the subclass Key in reverse byte order, matching SaveToFile.
		Dim DecryptedData() As Byte = clsAES.DecryptBytesFromBytes_Aes(Data, Key.Reverse.ToArray, IV, Success)
		If Not Success OrElse DecryptedData.Length < 3 Then Return False
		' The first three decrypted bytes must equal MechanismIdentifier; only the bytes after
		' them reach DisectDataFromFile.
		For i As Integer = 0 To 2
			If DecryptedData(i) <> MechanismIdentifier(i) Then
				Return False
			End If
		Next
		Dim RawDecryptedData(0 To DecryptedData.Count - 3 - 1) As Byte
		Array.Copy(DecryptedData, 3, RawDecryptedData, 0, RawDecryptedData.Count)
		IdentifierFromFile = DisectDataFromFile(RawDecryptedData, Success)
		Return Success
	End Function
	''' <summary>
	''' Returns an empty array when there are fewer than five identifiers, when one cannot be
	''' converted to a string, or when t1 or t2 is shorter than two characters.
	''' </summary>
	Public Function GetKeyHash(Identifier() As Object) As Byte()
		Dim t1 As String = ""
		Dim t2 As String = ""
		Dim t3 As String = ""
		Dim t4 As String = ""
		Dim t5 As String = ""
		If Identifier.Count < 5 Then Return {}
		Dim goOn As Boolean = True
		Try
			t1 = CStr(Identifier(0))
			t2 = CStr(Identifier(1))
			t3 = CStr(Identifier(2))
			t4 = CStr(Identifier(3))
			t5 = CStr(Identifier(4))
		Catch ex As Exception
			goOn = False
		End Try

		If Not goOn Then Return {}
		Dim SHA256Prov As New System.Security.Cryptography.SHA256CryptoServiceProvider
		Dim SHA1Prov As New System.Security.Cryptography.SHA1CryptoServiceProvider
		If t1.Count < 2 OrElse t2.Count < 2 Then Return {}
		Dim Hash1 As String = Bytes_To_String(SHA256Prov.ComputeHash(System.Text.Encoding.Unicode.GetBytes(t1)), AddressOf FillReplacer)
		Dim Hash2 As String = Bytes_To_String(SHA256Prov.ComputeHash(System.Text.Encoding.Unicode.GetBytes(t2)), AddressOf FillReplacer)
		Dim HashIdent As String = GetIdent(t3, t4, t5)

		Dim Split1() As String = Split(Hash1, SplitKey(0))
		Dim Split2() As String = Split(Hash2, SplitKey(1))
		Dim Split3() As String = Split(HashIdent, SplitKey(2))

		Dim zwHash As String = ""
		' The loop runs one past the largest piece count, but each index is bounds-checked, so the
		' pieces are merged round-robin: Split1(0), Split2(0), Split3(0), Split1(1), and so on.
		For i As Integer = 0 To {Split1.Count, Split2.Count, Split3.Count}.Max
			If i < Split1.Count Then zwHash &= Split1(i)
			If i < Split2.Count Then zwHash &= Split2(i)
			If i < Split3.Count Then zwHash &= Split3(i)
		Next

		Dim zwHashBytes() As Byte = SHA1Prov.ComputeHash(System.Text.Encoding.Unicode.GetBytes(zwHash))

		Dim xorred(9) As Byte

		' Folds the 20-byte SHA-1 hash to 10 bytes: xorred(0) = byte 0 Xor byte 10, up to
		' xorred(9) = byte 9 Xor byte 19.
		For i As Integer = 0 To 9
			xorred(i) = CByte(CInt(zwHashBytes(i)) Xor CInt(zwHashBytes(10 + i)))
		Next

		Dim zwhashstring As String = Bytes_To_String(xorred, AddressOf FillReplacer)
		Return SHA256Prov.ComputeHash(System.Text.Encoding.Unicode.GetBytes(zwhashstring))
	End Function
	''' <summary>
	''' The key string is hashed as UTF-16 with SHA-256; an empty result from GetKeyHash differs in
	''' length, so the comparison fails.
	''' </summary>
	Public Function CompareKey(Identifier() As Object, Key As String) As Boolean
		Dim KeyBytes() As Byte = System.Text.Encoding.Unicode.GetBytes(Key)
		Dim SHA256Prov As New System.Security.Cryptography.SHA256CryptoServiceProvider
		Dim Hash1 As Byte() = SHA256Prov.ComputeHash(KeyBytes)
		Dim Hash2 As Byte() = GetKeyHash(Identifier)
		If IsNothing(Hash1) OrElse IsNothing(Hash2) OrElse Hash1.Count <> Hash2.Count Then Return False

		For i As Integer = 0 To Hash1.Count - 1
			If Hash1(i) <> Hash2(i) Then Return False
		Next
		Return True
	End Function
	Public Function CompareKey(Identifier() As Object, KeyHash() As Byte) As Boolean
		Dim Hash2 As Byte() = GetKeyHash(Identifier)
		If IsNothing(KeyHash) OrElse IsNothing(Hash2) OrElse KeyHash.Count <> Hash2.Count Then Return False

		For i As Integer = 0 To KeyHash.Count - 1
			If KeyHash(i) <> Hash2(i) Then Return False
		Next
		Return True
	End Function
	Public Sub SaveToFile(Filename As String, Identifier() As Object)
		Dim RetValue As Boolean = True
		' CheckFile only accepts the file if the decrypted data starts with the three
		' MechanismIdentifier bytes, so GetDataForFile's result has to begin with them.
		Dim Data() As Byte = GetDataForFile(Identifier, RetValue)
		If Not RetValue Then Exit Sub

		Dim IV() As Byte
		' A new Aes instance provides a random IV for each save; it is written unencrypted before
		' the ciphertext.
		Using AesAlg As Aes = Aes.Create
			IV = AesAlg.IV
		End Using

		Dim Success As Boolean = False
		Dim EncryptedData() As Byte = clsAES.EncryptBytesToBytes_Aes(Data, Key.Reverse.ToArray, IV, Success)
		If Not Success Then Exit Sub
		' Write errors end the method silently, as do failures in the steps above.
		Try
			Using fs As New FileStream(Filename, FileMode.Create)
				Using bw As New BinaryWriter(fs)
					bw.Write(IV)
					bw.Write(EncryptedData)
				End Using
			End Using
		Catch ex As Exception
			Exit Sub
		End Try
	End Sub
End Class
End Namespace
