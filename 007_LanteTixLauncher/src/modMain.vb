' Entry point of a launcher that repairs or upgrades its user settings, makes sure the dongle
' runtime process is running, and checks the dongle. It then starts the main executable from its
' own folder and passes on its own command-line arguments. A ProgramAwaiter form covers the slow
' runtime check and, once the child has started, receives the process and runs as the main form. A
' failed dongle check loops through a dialog until the check passes or the user aborts or ignores.
Imports System.IO
Imports System.Net
Imports System.Threading
Imports System.Configuration

Module modMain
    Sub Main()
        UpgradeSettings()

        'Network Connections always use TLS 1.2 and 1.1! (generates HTTP/2 Ugrade Header otherwise, that the IIS can't handle and breaks communication after connecting to cause partial reads!)
        ServicePointManager.SecurityProtocol = ServicePointManager.SecurityProtocol Or SecurityProtocolType.Tls12 Or SecurityProtocolType.Tls11

        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)

        'Show a window to cover the black screen during the codemeter startup process
        Dim awaiter As New ProgramAwaiter
        awaiter.Show()
        ' DoEvents lets the newly shown form paint before the runtime check below blocks this
        ' thread, which can include up to about 2.5 s of sleeps.
        Application.DoEvents()
        CheckAndStartCodemeter()

        Dim clnIsDongleValid As Boolean = False

        ' An exception from IsDongleValid counts as invalid. In the dialog, Abort ends the process
        ' at once through End, Ignore accepts the licence, and any other result runs the check
        ' again.
        Do
            Try
                clnIsDongleValid = clsWibuStuff.IsDongleValid()
            Catch ex As Exception
                clnIsDongleValid = False
            End Try
            If Not clnIsDongleValid Then
                Dim res As DialogResult = ShowLicenseDialog(True)
                Select Case res
                    Case DialogResult.Abort
                        End
                    Case DialogResult.Ignore
                        clnIsDongleValid = True
                End Select
            End If
        Loop While Not clnIsDongleValid

        ' The main executable must sit next to the launcher; if it is missing, an error is shown
        ' and Main returns, ending the launcher.
        Dim exe_file As String = Path.Combine(Application.StartupPath, "LanteTix3.exe")

        If File.Exists(exe_file) Then
            Try
                Dim psi As New ProcessStartInfo(exe_file)
                psi.Arguments = GetCommandlineArgs()
                ' If starting the child throws, the catch shows the message with its stack trace,
                ' the awaiter is never run as the main form, and Main returns.
                Dim child As Process = Process.Start(psi)
                awaiter.StartListening(child)
                Application.Run(awaiter)
            Catch ex As Exception
                MessageBox.Show("LanteTix could not be started successfully! The error was: " & ex.Message & "" & vbNewLine & vbNewLine & ex.StackTrace, "LanteTix could not be started!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            MessageBox.Show("The LanteTix executable was not found in the installation directory. Please reinstall LanteTix!", "LanteTix not found", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds one argument string from the launcher's own arguments, skipping element 0, the
    ''' launcher's path. For example, x"y becomes x\"y, my file.txt becomes "my file.txt", and the
    ''' results are joined with single spaces.
    ''' </summary>
    Private Function GetCommandlineArgs() As String
        Dim lstArgs As String() = Environment.GetCommandLineArgs
        If lstArgs IsNot Nothing Then
            If lstArgs.Count > 1 Then
                Dim argsList As New List(Of String)

                For Each strArg As String In lstArgs.Skip(1)
                    Dim work As String = strArg.Replace("""", "\""")
                    If work.Contains(" ") Then
                        argsList.Add("""" & work & """")
                    Else
                        argsList.Add(work)
                    End If
                Next

                Return String.Join(" ", argsList.ToArray())
            Else
                Return ""
            End If
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' IgnoreState goes straight to the dialog's SetIgnoreButton, and Using disposes the dialog
    ''' once ShowDialog has returned its result.
    ''' </summary>
    Public Function ShowLicenseDialog(IgnoreState As Boolean) As DialogResult
        Using licenseErrorDialog As New LicenseWarnings.LicenseNotFoundDialog
            licenseErrorDialog.SetIgnoreButton(IgnoreState)

            Return licenseErrorDialog.ShowDialog()
        End Using
    End Function

    ''' <summary>
    ''' ProcessName has no .exe extension, and LCase makes the comparison case-insensitive; the scan
    ''' stops at the first match.
    ''' </summary>
    Private Function IsCodemeterRunning() As Boolean
        Dim retVal As Boolean = False
        Dim processes As Process() = Process.GetProcesses
        For Each currentProcess As Process In processes
            If LCase(currentProcess.ProcessName) = "codemeter" Then
                retVal = True
                Exit For
            End If
        Next
        Return retVal
    End Function

    ''' <summary>
    ''' Starts the runtime from the launcher's folder only when no such process exists. After an
    ''' initial 500 ms it checks every 200 ms and gives up on the tenth failed check, about 2.5 s in
    ''' all. A missing executable or a timeout shows a warning unless a file named NOSTARTUPWARNING
    ''' exists in that folder. Any exception is swallowed so the dongle check still runs.
    ''' </summary>
    Private Sub CheckAndStartCodemeter()
        Try
            If Not IsCodemeterRunning() Then
                Dim startupFile As String = Path.Combine(Application.StartupPath, "codemeter.exe")
                If Not File.Exists(startupFile) Then
                    If Not File.Exists(Path.Combine(Application.StartupPath, "NOSTARTUPWARNING")) Then MessageBox.Show("The Codemeter Runtime, that is needed to operate the Codemeter Dongle, doesn't seems to be running on your computer." & "It also couldn't be started automatically. Please reinstall LanteTix or" & "manually check the Codemeter installation.", "Codemeter Runtime is not running", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Else
                    Process.Start(startupFile)
                    Thread.Sleep(500)
                    Dim Tries As Integer = 0
                    While Not IsCodemeterRunning()
                        Thread.Sleep(200)
                        Tries += 1
                        If Tries = 10 Then
                            If Not File.Exists(Path.Combine(Application.StartupPath, "NOSTARTUPWARNING")) Then MessageBox.Show("The Codemeter Runtime, that is needed to operate the Codemeter Dongle, doesn't seems to be running on your computer." & "It also couldn't be started automatically. Please reinstall LanteTix or" & "manually check the Codemeter installation.", "Codemeter Runtime is not running", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Exit While
                        End If
                    End While
                End If
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Appends a line to a text file in the user's Documents folder, and the leading newline puts
    ''' each entry on its own line. Failures go only to the console, so logging never stops startup.
    ''' </summary>
    Private Sub WriteStartupErrorLog(ByVal msg As String)
        Try
            ' The stamp holds day/month/year and the time down to ten-thousandths of a second.
            Dim timestamp As String = Format(DateTime.Now, "[dd/MM/yyyy, HH:mm:ss:ffff]")
            Dim logFile As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "LanteTixStartupLog.txt")
            File.AppendAllText(logFile, vbNewLine & timestamp & " (RxLauncher) " & msg)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Must run before anything reads My.Settings. Opening the per-user configuration forces it to
    ''' be parsed, and if it is corrupt the reported file is deleted so the later settings load does
    ''' not meet it again.
    ''' </summary>
    Private Sub UpgradeSettings()
        Try
            ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch cex As ConfigurationErrorsException
            Dim filename As String = cex.Filename
            If File.Exists(filename) Then File.Delete(filename)
            WriteStartupErrorLog("Corrupt configuration encountered, deleting old config file.")
        End Try

        Try
            With My.Settings
                ' DoUpgrade works as a one-time flag: Upgrade pulls in the previous application
                ' version's settings, then the flag is cleared and saved so later starts skip this
                ' step.
                If .DoUpgrade Then
                    .Upgrade()
                    .DoUpgrade = False
                    .Save()
                End If
            End With
        Catch ex As Exception
            ' A configuration error at this point names the file and any inner exception's file,
            ' then End terminates the launcher; any other exception is ignored and startup
            ' continues.
            If TypeOf ex Is ConfigurationErrorsException Then
                Dim filename As String = CType(ex, ConfigurationErrorsException).Filename
                Dim innerFilename As String = ""
                If ex.InnerException IsNot Nothing AndAlso TypeOf ex.InnerException Is ConfigurationErrorsException Then innerFilename = CType(ex.InnerException, ConfigurationErrorsException).Filename

                ' Each non-empty name gets a trailing newline, and " and " is placed between them
                ' only when both are present.
                filename = If(Not String.IsNullOrEmpty(filename), filename & vbNewLine, "")
                innerFilename = If(Not String.IsNullOrEmpty(innerFilename), innerFilename & vbNewLine, "")

                MessageBox.Show("The LanteTix Launcher configuration file is irreversably corrupt. Please try to manually delete" & vbNewLine &
                                filename &
                                If(Not String.IsNullOrEmpty(filename) AndAlso Not String.IsNullOrEmpty(innerFilename), " and " & vbNewLine, "") & innerFilename & vbNewLine &
                                " and try starting the LanteTix Launcher again! Sorry for the inconvenience.", "LanteTix Launcher is unable to start.",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        End Try
    End Sub
End Module
