Imports System.IO
Imports System.Security.Cryptography

Namespace Tools
    ''' <summary>
    ''' Stores secrets as AES ciphertext under a named CNG key kept in the current user's key store;
    ''' the output holds only the IV, lengths and ciphertext.
    ''' </summary>
    Class CngPasswordStorage
        ' Store the key name as a constant so it doesn't change 
        ' on developers between compiles.
        Public Const CngKeyName As String = "LANTETIX-ONLINE-CLIENT-2eab2845-ce6e-401e-a820-8baef33efa29"

        ''' <summary> Encrypts the given <c>plainText</c> using the default key. </summary>
        ''' <param name="plainText">The cleartext, specified as plain text.</param>
        ''' <returns>The ciphertext as a Base64 string.</returns>
        Public Shared Function EncryptText(ByVal plainText As String) As String
            ' Changing CngKeyName leaves earlier ciphertexts bound to a key this class no longer
            ' opens.
            Return CngPasswordStorage.EncryptText(CngKeyName, plainText)
        End Function
        ''' <summary> Encrypts the given <c>plainText</c> using the given key <c>keyName</c>. </summary>
        ''' <param name="keyName">The name of the key.</param>
        ''' <param name="plainText">The cleartext, specified as plain text.</param>
        ''' <returns>The ciphertext as a Base64 string.</returns>
        Public Shared Function EncryptText(ByVal keyName As String, ByVal plainText As String) As String
            ' Blank and whitespace-only values are rejected along with Nothing.
            If String.IsNullOrWhiteSpace(keyName) Then Throw New ArgumentNullException(NameOf(keyName))
            If String.IsNullOrWhiteSpace(plainText) Then Throw New ArgumentNullException(NameOf(plainText))

            Try
                ' Get the bytes of the string
                Dim bytesToBeEncrypted As Byte() = System.Text.Encoding.UTF8.GetBytes(plainText)

                Using output = New MemoryStream()

                    ' GetAES creates the key on first use, so encryption does not fail for a
                    ' missing key; DecryptText never creates one.
                    Using aes As AesCng = GetAES(keyName)
                        ' Create the AES object out here so that he same initialization
                        ' vector can be used after the next using statement

                        Using encryptor = aes.CreateEncryptor()

                            ' leaveOpen keeps output usable after this stream is disposed, and
                            ' disposal writes the final padded block.
                            Using encryptStream = New CryptoStream(output, encryptor, CryptoStreamMode.Write, True)
                                encryptStream.Write(bytesToBeEncrypted, 0, bytesToBeEncrypted.Length)
                            End Using
                        End Using

                        ' Position needs to be at position 0 to write to plain output
                        output.Seek(0, SeekOrigin.Begin)

                        ' Layout is IV length (4 bytes), IV, ciphertext length (4 bytes),
                        ' ciphertext, with lengths in BitConverter's machine byte order. A 16-byte
                        ' IV and 5 bytes of text padded to one 16-byte block give 4+16+4+16 = 40
                        ' bytes, or 56 Base64 characters.
                        Using outputHolder = New MemoryStream()
                            ' Write out the header.
                            ' For AES, it is always just the IV (but may be padded).
                            Dim headerLenBytes As Byte() = BitConverter.GetBytes(aes.IV.Length)
                            outputHolder.Write(headerLenBytes, 0, headerLenBytes.Length)
                            outputHolder.Write(aes.IV, 0, aes.IV.Length)

                            ' Write length of encrypted bytes
                            headerLenBytes = BitConverter.GetBytes(CInt(output.Length))
                            outputHolder.Write(headerLenBytes, 0, headerLenBytes.Length)

                            ' Now write the encrypted data
                            output.CopyTo(outputHolder)

                            ' Return the Base64 version of the data
                            ' Base64 will be more effecient serialized than the normal byte[]
                            ' serialization would be.
                            Dim allData As Byte() = outputHolder.ToArray()
                            Return Convert.ToBase64String(allData)
                        End Using
                    End Using
                End Using
            Catch ex As Exception
                ' Every failure, including key creation, reaches the caller as
                ' InvalidOperationException with the cause as inner exception.
                Throw New InvalidOperationException("Encrypting the password failed", ex)
            End Try
        End Function


        ''' <summary> Decrypts the given <c>cipherText</c> using the default key. </summary>
        ''' <param name="cipherText">The ciphertext as a Base64 string (returned by EncryptText's return value).</param>
        ''' <returns>The cleartext as a string.</returns>
        Public Shared Function DecryptText(ByVal cipherText As String) As String
            Return CngPasswordStorage.DecryptText(CngKeyName, cipherText)
        End Function
        ''' <summary> Decrypts the given <c>cipherText</c> using the given key <c>keyName</c>. </summary>
        ''' <param name="keyName">The name of the key.</param>
        ''' <param name="cipherText">The ciphertext as a Base64 string (returned by EncryptText's return value).</param>
        ''' <returns>The cleartext as a string.</returns>
        Public Shared Function DecryptText(ByVal keyName As String, ByVal cipherText As String) As String
            If String.IsNullOrWhiteSpace(keyName) Then Throw New ArgumentNullException(NameOf(keyName))
            If String.IsNullOrWhiteSpace(cipherText) Then Throw New ArgumentNullException(NameOf(cipherText))

            Try
                ' Make sure we have a key 
                If Not (CngKey.Exists(keyName)) Then Throw New InvalidOperationException("The given CNG key does not exist.")

                Dim allBytes As Byte() = Convert.FromBase64String(cipherText)
                Using inputHolder = New MemoryStream(allBytes)

                    Using aes = CngPasswordStorage.GetAES(keyName)
                        ' Get the initialization vector out of the ciphertext 
                        ' (first 4 bytes is the length of the IV, 
                        ' then initialization vector follows, then followed by 4 bytes for length of
                        ' encrypted data, after that is the data itself)
                        ' Read the header section (the IV)
                        Dim ivLength As Integer = BitConverter.ToInt32(allBytes, 0)
                        ' The IV length was read from allBytes directly; this seek keeps the
                        ' stream in step with it.
                        inputHolder.Seek(4, SeekOrigin.Begin)
                        Dim iv As Byte() = New Byte(ivLength - 1) {}
                        inputHolder.Read(iv, 0, ivLength)
                        aes.IV = iv

                        ' Get how many bytes are left
                        Dim encryptLenBytes As Byte() = New Byte(3) {}
                        ' The stream now sits at the ciphertext; the CryptoStream below reads from
                        ' here to the end of the stream.
                        inputHolder.Read(encryptLenBytes, 0, encryptLenBytes.Length)
                        Dim encryptedBlobLength As Integer = BitConverter.ToInt32(encryptLenBytes, 0)

                        ' Read the encrypted data
                        Using output = New MemoryStream()

                            Dim plainText As Byte()
                            Using decryptor = aes.CreateDecryptor()

                                Using decryptStream = New CryptoStream(inputHolder, decryptor, CryptoStreamMode.Read)
                                    Dim buffer As Byte() = New Byte(128) {}
                                    ' Read returns 0 only at the end of the stream, by which point
                                    ' the decryptor has removed the padding.
                                    While True
                                        Dim read As Integer = decryptStream.Read(buffer, 0, buffer.Length)
                                        If read = 0 Then Exit While
                                        output.Write(buffer, 0, read)
                                    End While

                                End Using
                            End Using

                            plainText = output.ToArray()
                            Return System.Text.Encoding.UTF8.GetString(plainText)
                        End Using
                    End Using
                End Using
            Catch exists As InvalidOperationException
                ' Passed on unchanged so the missing-key message is not wrapped; Base64 and
                ' cryptographic errors are wrapped below.
                Throw
            Catch ex As Exception
                Throw New InvalidOperationException("Encrypting the password failed", ex)
            End Try
        End Function


        ''' <summary> Checks the existence of the key. </summary>
        ''' <returns>True if exists, false otherwise.</returns>
        Public Shared Function HasKey() As Boolean
            Try
                Return CngKey.Exists(CngKeyName)
            Catch ex As Exception
                ' Any failure querying the key store is reported as no key.
                Return False
            End Try
        End Function

        ''' <summary> Checks the existence of the key with the given name. </summary>
        ''' <param name="keyName">The name of the key.</param>
        ''' <returns>True if exists, false otherwise.</returns>
        Public Shared Function HasKey(ByVal keyName As String) As Boolean
            Try
                Return CngKey.Exists(keyName)
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary> Gets the AES object using the given key CNG key. </summary>
        ''' <param name="keyname">The name of the key.</param>
        ''' <returns>The AES object.</returns>
        Private Shared Function GetAES(ByVal keyname As String) As AesCng
            ' If the key with the given name doesn't exist yet, create it
            If Not (CngKey.Exists(keyname)) Then

                ' This is how you create a key in CNG.
                Dim aesAlgorithm As New CngAlgorithm("AES")
                ' Exists and Create are separate steps; if a key appears in between it is
                ' replaced, and ciphertexts made with the old key can no longer be decrypted.
                Dim keyParams As New CngKeyCreationParameters() With {.KeyCreationOptions = CngKeyCreationOptions.OverwriteExistingKey}

                ' Other places we've seen related software look for a password on the
                ' key to see if the user can use the key. That is bad. Instead we 
                ' will leave the password off of the key and ensure that the file
                ' based crypto keys on disk are only readable by the current user.
                Using key = CngKey.Create(aesAlgorithm, keyname, keyParams)
                End Using
            End If

            ' Opening by name binds the object to the persisted key instead of key bytes held in
            ' memory.
            Dim aes = New AesCng(keyname)
            Return aes
        End Function
    End Class
End Namespace
