' Runs the launcher. It repairs or upgrades user settings, shows a waiting form and makes sure the
' dongle runtime process is up. It then repeats a license check until the check passes or the user
' gives up. Finally it starts the simulator executable from the install folder, forwarding the
' launcher's own arguments plus a fixed flag. The waiting form is shown before the slow checks,
' later becomes the application's main form, and closes itself once the started process has a
' window, has exited or has timed out.
Imports System.ServiceModel
Imports CS3Launcher.LicenseWarnings
Imports CS3Launcher.OnlineClientWCF
Imports WibuCmNET

Module modMain
    Public Sub Main()

        ' It must stay first because it deletes a corrupt user configuration before anything reads
        ' My.Settings.
        UpgradeSettings() 'this must be run at the very beginning!

        System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11 'add support for TLS1.1 and 1.2 to support modern servers.
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        Dim awaiterform As New ProgramAwaiter
        awaiterform.Show() 'show the form right now already so that we don't annoy the user with The Main processing task for 5 seconds
        ' Pumps pending messages once so the waiting form paints before the blocking checks below
        ' run on this thread.
        Application.DoEvents()

        CheckAndStartCodemeter()

        Dim isValid As Boolean = False
        Do
            Try
                ' Any exception from the dongle query is treated the same as an invalid license.
                isValid = clsWibuStuff.IsDongleValid()
            Catch ex As Exception
                isValid = False
            End Try

            If isValid = False Then
                ' Abort ends the whole process and Ignore accepts the missing license. OK, or any
                ' other result, leaves isValid False, so the check and the dialog repeat.
                Select Case ShowLicenseDialog(True)
                    Case DialogResult.Abort
                        End
                    Case DialogResult.Ignore
                        isValid = True
                    Case DialogResult.OK
                        'we continue to loop to re-check
                End Select
            End If
        Loop While isValid = False

        Dim csprocpath = System.IO.Path.Combine(Application.StartupPath, "CircuitSimulator3b.exe")
        If System.IO.File.Exists(csprocpath) Then

            Try
                Dim newProc As Process
                Dim pi As New ProcessStartInfo(csprocpath)
                ' The flag goes after the forwarded arguments; with no arguments this yields a
                ' leading space followed by the flag.
                pi.Arguments = GetCommandlineArgs() & " /managedcall"
                newProc = Process.Start(pi)

                awaiterform.StartListening(newProc)

                ' Blocks here, running the message loop on the waiting form, until its background
                ' task closes it.
                Application.Run(awaiterform)

            Catch ex As Exception
                MessageBox.Show("Circuit Simulator could not be started successfully! The error was: " & ex.Message & vbNewLine & vbNewLine & ex.StackTrace, "LanteTix could not be started!", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End Try
        Else
            MessageBox.Show("The Circuit Simulator executable was not found in the installation directory. Please reinstall LanteTix!", "Circuit Simulator not found", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If


    End Sub

    ''' <summary>
    ''' Returns the concatenated command line arguments for Circuit Simulator from the ones we got (minus the process path)
    ''' </summary>
    ''' <returns></returns>
    Private Function GetCommandlineArgs() As String
        ' Index 0 is the launcher's own path, so only the rest are forwarded. Each embedded quote
        ' is backslash-escaped, and any argument containing a space is wrapped in quotes, e.g. my
        ' "file".txt becomes "my \"file\".txt".
        Dim args() As String = Environment.GetCommandLineArgs()
        If args Is Nothing OrElse args.Count <= 1 Then Return ""

        Dim argsList As New List(Of String)
        For Each s As String In args.Skip(1)
            Dim r = s.Replace("""", "\""")
            If r.Contains(" ") Then
                argsList.Add("""" & r & """")
            Else
                argsList.Add(r)
            End If
        Next

        Return String.Join(" ", argsList.ToArray)
    End Function


    Public Function ShowLicenseDialog(IgnoreState As Boolean) As DialogResult
        Using licensedialog As New LicenseNotFoundDialog
            licensedialog.SetIgnoreButton(IgnoreState)
            Return licensedialog.ShowDialog()
        End Using
    End Function

    ''' <summary>
    ''' Compares process names case-insensitively against the expected name and stops at the first
    ''' match.
    ''' </summary>
    Private Function IsCodemeterRunning() As Boolean
        Dim processlist As Process() = Process.GetProcesses()
        Dim foundCM As Boolean = False

        For Each theprocess As Process In processlist
            If LCase(theprocess.ProcessName) = "codemeter" Then
                foundCM = True
                Exit For
            End If
        Next

        Return foundCM
    End Function

    ''' <summary>
    ''' Starts the runtime executable from the install folder only when no matching process exists.
    ''' A missing executable, or a process that does not appear in time, shows a warning unless a
    ''' NOSTARTUPWARNING marker file sits in the install folder. All exceptions are swallowed, so
    ''' startup always moves on to the license check.
    ''' </summary>
    Private Sub CheckAndStartCodemeter()
        Try
            If Not IsCodemeterRunning() Then
                Dim cmpath = IO.Path.Combine(Application.StartupPath, "codemeter.exe")
                If IO.File.Exists(cmpath) = False Then
                    If IO.File.Exists(IO.Path.Combine(Application.StartupPath, "NOSTARTUPWARNING")) = False Then
                        MessageBox.Show("The Codemeter Runtime, that is needed to operate the Codemeter Dongle, doesn't seems to be running on your computer." &
                                        "It also couldn't be started automatically. Please reinstall LanteTix or" &
                                        "manually check the Codemeter installation.",
                                        "Codemeter Runtime is not running", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End If
                    Exit Sub
                End If
                Process.Start(cmpath)
                System.Threading.Thread.Sleep(500)


                'start up
                Dim count = 0
                ' After the 500 ms head start this polls every 200 ms and gives up on the tenth
                ' failed poll, about 2.5 seconds in total.
                Do While IsCodemeterRunning() = False
                    System.Threading.Thread.Sleep(200) 'wait a short time
                    count += 1
                    If count = 10 Then 'timeout of 2s
                        If IO.File.Exists(IO.Path.Combine(Application.StartupPath, "NOSTARTUPWARNING")) = False Then
                            MessageBox.Show("The Codemeter Runtime, that is needed to operate the Codemeter Dongle, doesn't seems to be running on your computer." &
                                            "It also couldn't be started automatically. Please reinstall LanteTix or" &
                                            "manually check the Codemeter installation.",
                                            "Codemeter Runtime is not running", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                        Exit Sub
                    End If
                Loop

            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Appends a timestamped line to a log file in the user's Documents folder. A write failure is
    ''' only echoed to the console, so logging cannot stop startup.
    ''' </summary>
    Private Sub WriteStartupErrorLog(msg As String)
        Try
            Dim datetimestr As String = Format(Date.Now, "[dd/MM/yyyy, HH:mm:ss:ffff]")
            IO.File.AppendAllText(System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "LanteTixStartupLog.txt"), vbNewLine & datetimestr & " (CS3Launcher) " & msg)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub


    Private Sub UpgradeSettings()

        Try
            ' Opening the per-user configuration forces it to be parsed, so a corrupt file throws
            ' here and is deleted before the settings are used.
            System.Configuration.ConfigurationManager.OpenExeConfiguration(System.Configuration.ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch ex As System.Configuration.ConfigurationErrorsException
            'if we land here, the configuration is Corrupt and must be repaired!


            Dim fn = ex.Filename
            If IO.File.Exists(fn) Then
                IO.File.Delete(fn)
            End If

            WriteStartupErrorLog("Corrupt configuration encountered, deleting old config file.")
        End Try

        Try


            ' DoUpgrade is cleared and saved right after Upgrade so the migration of settings from
            ' an earlier version happens only once.
            If My.Settings.DoUpgrade Then
                My.Settings.Upgrade()
                My.Settings.DoUpgrade = False
                My.Settings.Save()
            End If


        Catch ex As Exception
            ' Only configuration errors are reported; any other exception during the upgrade is
            ' ignored and startup continues.
            If TypeOf ex Is System.Configuration.ConfigurationErrorsException Then

                Dim filename As String = CType(ex, System.Configuration.ConfigurationErrorsException).Filename

                Dim innerFilename As String = ""
                If ex.InnerException IsNot Nothing AndAlso TypeOf ex.InnerException Is System.Configuration.ConfigurationErrorsException Then
                    innerFilename = CType(ex.InnerException, System.Configuration.ConfigurationErrorsException).Filename
                End If
                ' Each file name gets a trailing line break only when present, and the joining "
                ' and " is added only when both names exist, so a single name reads without a
                ' dangling conjunction.
                filename = If(Not String.IsNullOrEmpty(filename), filename & vbNewLine, "")
                innerFilename = If(Not String.IsNullOrEmpty(innerFilename), innerFilename & vbNewLine, "")

                MessageBox.Show("The CS3 Launcher configuration file is irreversably corrupt. Please try to manually delete" & vbNewLine &
                                filename & If(Not String.IsNullOrEmpty(filename) AndAlso Not String.IsNullOrEmpty(innerFilename), " and " & vbNewLine, "") & innerFilename & vbNewLine &
                                " and try starting the CS3 Launcher again! Sorry for the inconvenience.",
                                "CS3 Launcher is unable to start.", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        End Try
    End Sub
End Module
