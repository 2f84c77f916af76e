' Encrypts and decrypts short strings with AES, using a key held by name in Windows CNG key
' storage. GetAES opens the named key, creating it when it is absent, and both EncryptText and
' DecryptText build their AesCng instance through it. EncryptText writes a Base64 blob laid out as
' IV length, IV, ciphertext length and ciphertext. DecryptText reads back that exact layout, so
' the two methods must change together.
Imports System.IO
Imports System.Security.Cryptography

Namespace IxnoTor.Tools

    'provides encrypting and decrypting functionallity using the windows CNG api 
    'CNG = cryptography next generation

    Friend Class CngPasswordStorage

        ''' <summary>
        ''' Offered to callers as a keyName. Nothing in this class reads it, so changing it points
        ''' callers at a different key, and blobs stored under the old key no longer decrypt.
        ''' </summary>
        Public Const CngKeyName As String = "LANTETIX-ONLINE-CLIENT-2eab2845-ce6e-401e-a820-8baef33efa29"

        ''' <summary>
        ''' Empty or whitespace-only input is rejected with ArgumentNullException, just as Nothing
        ''' is. The named key is created on first use. Any later failure is wrapped in
        ''' InvalidOperationException.
        ''' </summary>
        Public Shared Function EncryptText(keyName As String, plainText As String) As String

            If String.IsNullOrWhiteSpace(keyName) Then
                Throw New ArgumentNullException(NameOf(keyName))
            End If
            If String.IsNullOrWhiteSpace(plainText) Then
                Throw New ArgumentNullException(NameOf(plainText))
            End If
            Try
                Dim PlainData As Byte() = Text.Encoding.UTF8.GetBytes(plainText)

                Using mstream As New MemoryStream
                    Using myAES As AesCng = GetAES(keyName)
                        Using encryptor As ICryptoTransform = myAES.CreateEncryptor()
                            ' leaveOpen is True so that closing the CryptoStream leaves mstream
                            ' usable; otherwise the Seek and CopyTo below would fail on a closed
                            ' stream.
                            Using cryptoStream As New CryptoStream(mstream, encryptor, CryptoStreamMode.Write, True)
                                cryptoStream.Write(PlainData, 0, PlainData.Length)
                                ' Writes the padded final block, so the ciphertext length is a
                                ' multiple of 16. For example, "abc" is 3 bytes and becomes one
                                ' 16-byte block.
                                cryptoStream.FlushFinalBlock()
                                cryptoStream.Close()
                            End Using
                        End Using

                        ' After writing, the position sits at the end; CopyTo copies from the
                        ' current position, so without this seek nothing would be copied.
                        mstream.Seek(0, SeekOrigin.Begin)
                        Using encryptedStream As New MemoryStream
                            ' The output is 4 + IV length + 4 + ciphertext bytes. With a 16-byte
                            ' IV and "abc", that is 4+16+4+16 = 40 bytes, or 56 Base64 characters.
                            ' BitConverter uses the platform byte order on both sides.
                            Dim iv As Byte() = BitConverter.GetBytes(myAES.IV.Length)
                            encryptedStream.Write(iv, 0, iv.Length)
                            encryptedStream.Write(myAES.IV, 0, myAES.IV.Length)
                            ' The iv variable is reused here to hold the 4-byte ciphertext length
                            ' prefix.
                            iv = BitConverter.GetBytes(CInt(mstream.Length))
                            encryptedStream.Write(iv, 0, iv.Length)
                            mstream.CopyTo(encryptedStream)
                            Return Convert.ToBase64String(encryptedStream.ToArray())
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                Throw New InvalidOperationException("Encrypting the password failed", ex)
            End Try
        End Function

        ''' <summary>
        ''' Checks that the key exists before calling GetAES, because GetAES would otherwise create
        ''' a fresh key that could never decrypt data made with the old one.
        ''' </summary>
        Public Shared Function DecryptText(keyName As String, cipherText As String) As String

            If String.IsNullOrWhiteSpace(keyName) Then
                Throw New ArgumentNullException(NameOf(keyName))
            End If
            If String.IsNullOrWhiteSpace(cipherText) Then
                Throw New ArgumentNullException(NameOf(cipherText))
            End If
            Try
                If Not CngKey.Exists(keyName) Then
                    Throw New InvalidOperationException("The given CNG key does not exist.")
                End If

                Dim destr As Byte() = Convert.FromBase64String(cipherText)
                Using mstream As New MemoryStream(destr)
                    Using myAES As AesCng = GetAES(keyName)

                        ' The IV length is read straight from the array, then the stream skips
                        ' those 4 bytes so the following Reads take the IV and the length prefix
                        ' in order. That leaves the stream at the ciphertext, at offset 24 for a
                        ' 16-byte IV.
                        Dim IVLen As Integer = CInt(BitConverter.ToInt32(destr, 0))
                        mstream.Seek(4, SeekOrigin.Begin)
                        Dim Iv(IVLen - 1) As Byte
                        mstream.Read(Iv, 0, IVLen)
                        ' Must be set before CreateDecryptor; the IV the new instance came with
                        ' would garble the first block.
                        myAES.IV = Iv
                        Dim lenBytes(3) As Byte
                        mstream.Read(lenBytes, 0, lenBytes.Length)
                        Dim cryptLen As Integer = CInt(BitConverter.ToInt32(lenBytes, 0))

                        Using plainStream As New MemoryStream()

                            Dim bytes As Byte()
                            Using decryptor As ICryptoTransform = myAES.CreateDecryptor()
                                Using cryptoStream As New CryptoStream(mstream, decryptor, CryptoStreamMode.Read)
                                    Dim buffer(128) As Byte
                                    Dim bytesRead As Integer
                                    ' Reads until the CryptoStream reports 0 bytes, at which point
                                    ' padding has been stripped. A wrong key or altered data
                                    ' usually throws here and is wrapped below.
                                    Do
                                        bytesRead = cryptoStream.Read(buffer, 0, buffer.Length)
                                        If bytesRead = 0 Then Exit Do
                                        plainStream.Write(buffer, 0, bytesRead)
                                    Loop
                                End Using
                            End Using
                            bytes = plainStream.ToArray()

                            Dim s As String = Text.Encoding.UTF8.GetString(bytes)
                            Return s
                        End Using

                    End Using
                End Using
            Catch ex As InvalidOperationException
                ' InvalidOperationException, including the missing-key error above, passes through
                ' unchanged instead of being wrapped again.
                Throw
            Catch ex As Exception
                Throw New InvalidOperationException("Encrypting the password failed", ex)
            End Try
        End Function

        ''' <summary>
        ''' Only checks for the key and never creates it; any exception from the lookup counts as
        ''' absent.
        ''' </summary>
        Public Shared Function HasKey(keyName As String) As Boolean
            Try
                Return CngKey.Exists(keyName)
            Catch ex As Exception
                Return False
            End Try
        End Function

        Private Shared Function GetAES(keyname As String) As AesCng
            ' Creates a persisted AES key under this name. OverwriteExistingKey lets Create
            ' succeed even if the name appears between the check and the call. The handle is
            ' disposed at once because AesCng reopens the key by name.
            If Not CngKey.Exists(keyname) Then
                Dim p As New CngAlgorithm("AES")
                Dim cp As New CngKeyCreationParameters
                cp.KeyCreationOptions = CngKeyCreationOptions.OverwriteExistingKey
                Using key As CngKey = CngKey.Create(p, keyname, cp)
                End Using
            End If
            ' Each new instance has its own IV, which EncryptText stores in its output and
            ' DecryptText replaces.
            Return New AesCng(keyname)
        End Function

    End Class

End Namespace
