Imports Microsoft.Win32
Imports System.Text.RegularExpressions
Imports System.IO

Namespace IxnoTor
''' <summary>
''' Detects the CodeMeter runtime through its HKLM registry keys and checks whether the licence
''' server is listed in its registry or in Codemeter.ini.
''' </summary>
Public Class CodemeterTests
    Public Shared Function CodemeterInstalled() As Boolean
        'check for the registry view that codemeter is using
        Dim regview As RegistryView = GetCorrectRegView()
        'codemeter not detected
        If regview = RegistryView.Default Then
            ' RegistryView.Default (0) is what GetCorrectRegView returns when neither the 64-bit
            ' nor the 32-bit view has the CurrentVersion key.
            Return False
        End If

        Return FoundCodemeter(regview)
    End Function
    ''' <summary>
    ''' Makes sure the ServerSearchList key exists, then looks for an entry whose Address is the
    ''' licence server.
    ''' </summary>
    Public Shared Function HasDongleEntry_640a() As Boolean
        Dim regview As RegistryView = GetCorrectRegView()
        Using localKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, regview)
            ' Check if the subkey exists
            Using serverSearchListKey As RegistryKey = localKey.OpenSubKey("SOFTWARE\\WIBU-SYSTEMS\\CodeMeter\\Server\\CurrentVersion\\ServerSearchList")
                ' Creating the key here means the open below finds it even on a fresh install.
                ' Creating keys under HKLM needs write access to that hive.
                If serverSearchListKey Is Nothing Then
                    ' If the subkey does not exist, create it
                    localKey.CreateSubKey("SOFTWARE\\WIBU-SYSTEMS\\CodeMeter\\Server\\CurrentVersion\\ServerSearchList")
                End If
            End Using

            ' Open the ServerSearchList subkey
            Using serverSearchListSubKey As RegistryKey = localKey.OpenSubKey("SOFTWARE\\WIBU-SYSTEMS\\CodeMeter\\Server\\CurrentVersion\\ServerSearchList")
                ' Loop through each subkey (i.e., ServerSearchList0, ServerSearchList1, etc.)
                For Each serverEntryKey As String In serverSearchListSubKey.GetSubKeyNames()
                    Dim serverEntry As RegistryKey = serverSearchListSubKey.OpenSubKey(serverEntryKey)
                    ' Lowercasing makes the match case-insensitive, so "Dongle.Licensing.Example"
                    ' counts.
                    Dim address As String = serverEntry.GetValue("Address").ToString().ToLower()

                    ' If the address is already in the list, return true
                    If address = "dongle.licensing.example" Then
                        Return True
                    End If
                Next
            End Using
        End Using
        Return False
    End Function
    ''' <summary>
    ''' CodeMeter counts as found only if the CurrentVersion key exists in the given view.
    ''' </summary>
    Private Shared Function FoundCodemeter(ByVal regview As RegistryView) As Boolean
        ' Open the HKEY_LOCAL_MACHINE base key for local machine registry with the specified registry view
        Using localKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, regview)
            ' Open the CodeMeter server registry path for current version
            Using subKey As RegistryKey = localKey.OpenSubKey("SOFTWARE\\WIBU-SYSTEMS\\CodeMeter\\Server\\CurrentVersion")
                Return subKey IsNot Nothing
            End Using
        End Using
    End Function
    ''' <summary>
    ''' The 64-bit view is checked first, so it wins when both views have the key.
    ''' </summary>
    Private Shared Function GetCorrectRegView() As RegistryView
        Dim regview As RegistryView = RegistryView.Default
        If FoundCodemeter(RegistryView.Registry64) Then
            regview = RegistryView.Registry64
        ElseIf FoundCodemeter(RegistryView.Registry32) Then
            regview = RegistryView.Registry32
        End If
        Return regview
    End Function
    ''' <summary>
    ''' Returns the ExePath value, or Nothing if the key or the value is missing.
    ''' </summary>
    Public Shared Function GetCodemeterPath() As String
        Dim regview As RegistryView = GetCorrectRegView()
        ' Open the HKEY_LOCAL_MACHINE base key for local machine registry
        Using localKey As RegistryKey = RegistryKey.OpenBaseKey(RegistryHive.LocalMachine, regview)
            ' Open the CodeMeter server registry path for current version
            Using subKey As RegistryKey = localKey.OpenSubKey("SOFTWARE\\WIBU-SYSTEMS\\CodeMeter\\Server\\CurrentVersion")
                ' Check if the subkey exists
                If subKey Is Nothing Then
                    Console.WriteLine("Codemeter not found!")
                    Return Nothing
                End If

                ' Get the value of ExePath from the registry subkey
                Dim exePathValue As Object = subKey.GetValue("ExePath")

                If exePathValue Is Nothing Then
                    Console.WriteLine("Codemeter not found!")
                    Return Nothing
                End If

                Console.WriteLine("Found Codemeter at: " + exePathValue.ToString)
                Return exePathValue.ToString ' Return the value (path of CodeMeter or Nothing if not found)
            End Using
        End Using
    End Function
    ''' <summary>
    ''' Finds section lines such as "[ServerSearchList\Server0]" and checks the next non-empty line
    ''' as a "key=value" pair. The doubled backslash in the pattern matches one literal backslash.
    ''' </summary>
    Public Shared Function HasDongleEntry_INI(ByVal cmPath As String) As Boolean
        Try
            Dim regex As New Regex("ServerSearchList\\Server(\d+)")

            ' cmPath is taken as the directory that holds Codemeter.ini.
            Dim iniFilePath As String = Path.Combine(cmPath, "Codemeter.ini")

            ' Read the file
            Using fileStream As New FileStream(iniFilePath, FileMode.Open, FileAccess.Read, FileShare.Read)
                Using reader As New StreamReader(fileStream)
                    While Not reader.EndOfStream
                        Dim line As String = reader.ReadLine()
                        If regex.IsMatch(line) Then
                            ' The line read here is not itself tested against the pattern.
                            Dim addressLine As String = reader.ReadLine()
                            'go to the next non-empty line
                            While String.IsNullOrEmpty(addressLine) AndAlso Not reader.EndOfStream
                                addressLine = reader.ReadLine()
                            End While
                            ' Assuming that the address line comes after the match line, split off the address
                            If addressLine.Split("=")(1).Trim().ToLower() = "dongle.licensing.example" Then
                                Return True
                            End If
                        End If
                    End While
                End Using
            End Using

            ' If no matching pattern was found
            Return False
        Catch ex As Exception
            ' Any failure, including a missing Codemeter.ini, yields False instead of an
            ' exception.
            Console.WriteLine("Error checking dongle entry: " + ex.ToString())
            Return False
        End Try
    End Function
End Class
End Namespace
