Imports System.IO
Imports System.Security.Cryptography
Imports System.Xml.Serialization
Namespace PluginValidation
''' <summary>
''' Builds the list of plugin files from the folder and compares it with the encrypted record of
''' plugins seen before.
''' </summary>
Public Class KnownPluginLoading
    ''' <summary>
    ''' A missing folder is created and gives an empty list. If listing the folder fails, the error
    ''' is logged and an empty list is returned. A file that fails to load is logged and skipped.
    ''' </summary>
    Public Shared Function GeneratePluginFileList(path As String, preferDLLPlugins As Boolean, LoadXMLPlugins As Boolean, LoadExecPlugins As Boolean, DoLog As Action(Of String)) As List(Of KnownPlugin)
        Dim result As New List(Of KnownPlugin)
        If Not IO.Directory.Exists(path) Then
            IO.Directory.CreateDirectory(path)
            Return result
        End If

        Dim allPlugins As New List(Of String)
        Try
            Dim XMLPlugins As String() = IO.Directory.GetFiles(path, "*.xml")
            Dim dllPlugins As String() = IO.Directory.GetFiles(path, "*.dll")
            Dim exePlugins As String() = IO.Directory.GetFiles(path, "*.exe")

            If preferDLLPlugins Then
                If LoadExecPlugins Then
                    allPlugins.AddRange(dllPlugins)
                    allPlugins.AddRange(exePlugins)
                End If

                If LoadXMLPlugins Then
                    For Each xmlPlug In XMLPlugins
                        'Skip if there is a DLL version of this plugin
                        Dim dllVersion = IO.Path.Combine(
                            IO.Path.GetDirectoryName(xmlPlug),
                            IO.Path.GetFileNameWithoutExtension(xmlPlug) & ".dll")
                        ' The check looks at the DLLs on disk only when LoadExecPlugins is on. It
                        ' is an exact string match, for example C:\p\Foo.xml against C:\p\Foo.dll.
                        If Not (LoadExecPlugins AndAlso dllPlugins.Contains(dllVersion)) Then
                            allPlugins.Add(xmlPlug)
                        End If
                    Next
                End If
            Else
                If LoadXMLPlugins Then
                    allPlugins.AddRange(XMLPlugins)
                End If
                If LoadExecPlugins Then
                    allPlugins.AddRange(dllPlugins)
                    allPlugins.AddRange(exePlugins)
                End If
            End If

        Catch ex As Exception
            DoLog(ex.Message)
            Return result
        End Try
        If allPlugins.Count = 0 Then
            Return result
        End If

        For Each plug In allPlugins
            Try
                Dim pluginEntry = KnownPlugin.FromFile(plug)
                result.Add(pluginEntry)
            Catch ex As Exception
                DoLog(String.Format("Exception loading file {0}, Reason: {1}", plug, ex.Message))
            End Try
        Next

        Return result
    End Function

    ''' <summary>
    ''' Null or empty input deletes the record and returns an empty list. Entries are matched by
    ''' Filename. A plugin is unchanged only if its hash and both dates are equal, and only then
    ''' does it keep its earlier IsActive.
    ''' </summary>
    Public Shared Function ValidatePlugins(AllPlugins As List(Of KnownPlugin), DoValidateInUI As Action(Of PluginListTrifecta), KeyIn As String, Path As String, DoLog As Action(Of String)) As List(Of KnownPlugin)
        If AllPlugins Is Nothing OrElse AllPlugins.Count = 0 Then
            Try
                If IO.File.Exists(Path) Then
                    IO.File.Delete(Path)
                End If
            Catch ex As Exception
                DoLog.Invoke("Validate plugins: Failed to delete previous plugin list")
            End Try
            Return New List(Of KnownPlugin)
        End If

        'Read previous plugin list, decrypting it with a known key
        Dim PreviousPlugins = ReadPreviousPlugins(Path, KeyIn, DoLog)
        If PreviousPlugins Is Nothing Then PreviousPlugins = New List(Of KnownPlugin)
        Dim GoodPluginList As New List(Of KnownPlugin)
        Dim UnknownPluginList As New List(Of KnownPlugin)
        Dim ChangedPluginList As New List(Of KnownPlugin)
        For Each ActualPlugin In AllPlugins
            'Check if it's in the current list
            Dim Found As Boolean = False

            For Each CurrentPlugin In PreviousPlugins
                'Previously seen
                If CurrentPlugin.Filename = ActualPlugin.Filename Then
                    'Unchanged
                    If CurrentPlugin.Hash = ActualPlugin.Hash AndAlso
                        CurrentPlugin.CreationDate = ActualPlugin.CreationDate AndAlso
                        CurrentPlugin.ChangeDate = ActualPlugin.ChangeDate Then
                        'If everything is unchanged, we can also put the hash in the file
                        GoodPluginList.Add(ActualPlugin)
                        ' This carries the user's earlier approval over to the new scan.
                        ActualPlugin.IsActive = CurrentPlugin.IsActive
                        Found = True
                        Exit For
                    Else
                        'Changed
                        'Add to the list of "do you want to approve this" plugins
                        ChangedPluginList.Add(ActualPlugin)
                        'But, don't turn it on unless it's previously seen or approved
                        ActualPlugin.IsActive = False
                        Found = True
                        Exit For
                    End If
                End If
            Next
            'Not found? "do you want to add this" plugin
            If Not Found Then
                'Don't turn it on unless it's previously seen or approved
                ActualPlugin.IsActive = False
                UnknownPluginList.Add(ActualPlugin)
            End If
        Next

        If UnknownPluginList.Count > 0 OrElse ChangedPluginList.Count > 0 Then
            ' The UI gets the same KnownPlugin objects, so the approvals it makes are saved below
            ' once Invoke returns.
            DoValidateInUI.Invoke(New PluginListTrifecta(GoodPluginList, UnknownPluginList, ChangedPluginList))
        End If

        Dim mergedList As New List(Of KnownPlugin)
        ' The returned order is known, then new, then changed.
        mergedList.AddRange(GoodPluginList)
        mergedList.AddRange(UnknownPluginList)
        mergedList.AddRange(ChangedPluginList)

        'Save after the list has been updated with selected plugins
        SavePreviousPlugins(Path, KeyIn, mergedList, DoLog)

        Return mergedList
    End Function

    ''' <summary>
    ''' The file holds a 16-byte IV in clear, followed by the AES ciphertext of the XML list. A key
    ''' that is not valid Base64 throws to the caller. A read or decrypt failure is logged and gives
    ''' an empty list, so every plugin then counts as new.
    ''' </summary>
    Public Shared Function ReadPreviousPlugins(path As String, keyIn As String, DoLog As Action(Of String)) As List(Of KnownPlugin)

        ' Convert the text key to a byte array
        Dim key As Byte() = Convert.FromBase64String(keyIn)
        ' Read all bytes from the file
        Dim allBytes As Byte() = Nothing

        ' Read the file
        If File.Exists(Path) Then
            Try
                allBytes = File.ReadAllBytes(Path)
            Catch ex As Exception
                'silent fail
                allBytes = Nothing
                DoLog.Invoke("Read prev data: " & ex.ToString)
            End Try
        End If

        'Shortcircuit to empty list
        If allBytes Is Nothing OrElse allBytes.Length <= 16 Then
            ' A file of 16 bytes or fewer holds only the IV and no ciphertext.
            Return New List(Of KnownPlugin)
        End If

        ' Create an AES crypto service provider

        Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(List(Of KnownPlugin)))
        Dim Result As List(Of KnownPlugin) = Nothing
        ' Decrypt the data
        Try
            ' With the default CBC mode and PKCS7 padding, a wrong key or damaged data usually
            ' fails here and ends in the catch.
            Using aes As New AesCryptoServiceProvider()
                Using ms As New MemoryStream(allBytes)
                    ' The first 16 bytes of the file are the IV
                    Dim iv As Byte() = allBytes.Take(16).ToArray()
                    ' Skip the first 16 bytes, which are the IV
                    ms.Seek(16, SeekOrigin.Begin)
                    ' Create a decryptor
                    Using decryptor = aes.CreateDecryptor(key, iv)
                        ' Create a crypto stream for decryption
                        Using cs As New CryptoStream(ms, decryptor, CryptoStreamMode.Read)
                            ' Create a stream reader for the crypto stream
                            Using reader As New StreamReader(cs)
                                Result = serializer.Deserialize(cs)
                            End Using
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            'Silent fail
            DoLog.Invoke("Decrypt prev data: " & ex.ToString)
            Result = Nothing
        End Try
        If Result Is Nothing Then
            Return New List(Of KnownPlugin)
        Else
            Return Result
        End If
    End Function

    ''' <summary>
    ''' Every save uses a fresh random IV and writes it ahead of the ciphertext, which is the layout
    ''' ReadPreviousPlugins expects.
    ''' </summary>
    Public Shared Sub SavePreviousPlugins(Path As String, keyIn As String, Plugins As List(Of KnownPlugin), DoLog As Action(Of String))
        ' Convert the text key to a byte array
        Dim key As Byte() = Convert.FromBase64String(keyIn)
        ' Encrypt the data
        Dim serializer = New System.Xml.Serialization.XmlSerializer(GetType(List(Of KnownPlugin)))
        Try
            Using aes As New AesCryptoServiceProvider()
                aes.GenerateIV()
                aes.Key = key
                Using encryptor = aes.CreateEncryptor()
                    ' File.Create overwrites the old record. If a write fails partway, the next
                    ' read logs it and treats the list as empty.
                    Using fs As FileStream = File.Create(Path)
                        ' Write the IV to the start of the file
                        fs.Write(aes.IV, 0, aes.IV.Length)
                        ' Create a crypto stream for encryption
                        Using cs As New CryptoStream(fs, encryptor, CryptoStreamMode.Write)
                            serializer.Serialize(cs, Plugins)
                        End Using
                    End Using
                End Using
            End Using
        Catch ex As Exception
            'Silent fail
            DoLog.Invoke("Encrypt: " & ex.ToString)
        End Try
    End Sub

End Class
End Namespace
