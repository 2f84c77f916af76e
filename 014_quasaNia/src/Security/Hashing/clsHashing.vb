' Hashes byte arrays with SHA-256 or MD5 and returns the digest as Base64 text: 44 characters for
' SHA-256 and 24 for MD5.
Imports System.Security.Cryptography
Namespace Security.Hashing
Public Class clsHashing

    Public Shared Function GetHash(ByVal Input() As Byte) As String
        Dim sha2 As SHA256 = New SHA256CryptoServiceProvider
        Return Convert.ToBase64String(sha2.ComputeHash(Input))
    End Function

    Public Shared Function GetHashMD5(ByVal Input() As Byte) As String
        Dim md5 As MD5CryptoServiceProvider = New MD5CryptoServiceProvider
        Return Convert.ToBase64String(md5.ComputeHash(Input))
    End Function

    ''' <summary>
    ''' Nothing on either side, or unequal lengths, gives False. Otherwise characters are compared
    ''' in order and the loop stops at the first mismatch, so the match is case-sensitive.
    ''' </summary>
    Public Shared Function CompareHashes(ByVal hash1 As String, ByVal hash2 As String) As Boolean
        If hash1 Is Nothing OrElse hash2 Is Nothing Then Return False
        If hash1.Length <> hash2.Length Then Return False

        For i As Integer = 0 To hash1.Length - 1
            If hash1(i) <> hash2(i) Then Return False
        Next
        Return True
    End Function

End Class
End Namespace
