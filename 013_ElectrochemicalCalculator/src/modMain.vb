' Prepares user settings and then starts the main form. First a corrupt per-user configuration
' file is deleted and logged. Next, settings stored by a prior application version are migrated
' once through My.Settings.Upgrade. If that step still hits a configuration error, the user is
' told which files to delete manually and the process exits with code 1. Any other error during
' the upgrade is swallowed, and startup continues.
Imports System.Configuration

Module modMain
    Public start As DateTime
    Public dura As TimeSpan
    '''<summary>
    ''' The main entry point for the application.
    '''</summary>
    '''

    <STAThread()>
    Public Sub Main()

        ' Must run before the form is created, because the NewMainForm constructor reads
        ' My.Settings.
        UpgradeSettings()
        start = DateTime.Now
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        ' NewMainForm here refers to the project's default form instance.
        Application.Run(NewMainForm)
    End Sub

    Private Sub WriteStartupErrorLog(ByVal msg As String)
        Try
            ' Each log entry is a timestamped line appended to a file in My Documents. A failure
            ' to write is only printed to the console, so logging cannot stop startup.
            Dim yourDate As String = Format(DateTime.Now, "[dd/MM/yyyy, HH:mm:ss:ffff]")
            IO.File.AppendAllText(IO.Path.Combine(
                                      Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments),
                                      "LanteTixStartupLog.txt"), ControlChars.NewLine & yourDate & " (EchemCalc) " & msg)
        Catch ex As Exception
            Console.WriteLine(ex.ToString)
        End Try
    End Sub

    Private Sub UpgradeSettings()
        'Attempt to access the configuration file.
        Try
            ' The configuration is opened only so that a corrupt file throws here; the config
            ' object is not used afterwards.
            Dim config As Configuration =
              ConfigurationManager.OpenExeConfiguration(
                 ConfigurationUserLevel.PerUserRoamingAndLocal)
        Catch confEx As ConfigurationErrorsException
            ' Corrupt config detected!
            Dim filename As String = confEx.Filename

            ' The file is deleted only if it exists. Execution then continues into the upgrade
            ' step below.
            If IO.File.Exists(filename) Then
                ' delete it
                IO.File.Delete(filename)
            End If
            WriteStartupErrorLog("Corrupt configuration encountered, deleting old config file.")
            ' I'm leaving it up to the user to restart.
        End Try
        'Attempt to upgrade settings.
        Try
            ' After a successful upgrade the flag is saved as False, so later starts skip the
            ' migration.
            If My.Settings.DoUpgrade Then
                My.Settings.Upgrade()
                My.Settings.DoUpgrade = False
                ' Save
                My.Settings.Save()
            End If
        Catch ex As Exception
            ' Only configuration errors are handled; any other exception is silently ignored.
            If TypeOf (ex) Is ConfigurationErrorsException Then
                ' corrupt config
                Dim filename As String = DirectCast(ex, ConfigurationErrorsException).Filename
                Dim innerFilename As String = ""

                ' The inner exception can name a second corrupt file.
                If Not ex.InnerException Is Nothing AndAlso
                        TypeOf (ex.InnerException) Is ConfigurationErrorsException Then

                    innerFilename =
                          DirectCast(
                             ex.InnerException, ConfigurationErrorsException).Filename
                End If

                ' Each non-empty file name gets a trailing newline, and "and" is placed between
                ' the names only when both exist.
                filename = If(Not String.IsNullOrEmpty(filename), filename & ControlChars.NewLine, "")
                innerFilename = If(Not String.IsNullOrEmpty(innerFilename), innerFilename & ControlChars.NewLine, "")

                MessageBox.Show("The Electrochemical Calculator configuration file is irreversably corrupt. Please try to manually delete" & ControlChars.NewLine &
                                filename & If(Not String.IsNullOrEmpty(filename) AndAlso
                                      Not String.IsNullOrEmpty(innerFilename), " and " & ControlChars.NewLine, "") &
                                innerFilename & ControlChars.NewLine & " and try starting the Electrochemical Calculator again! Sorry for the inconvenience.",
                                "Electrochemical Calculator is unable to start.",
                                MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' quit app
                Environment.Exit(1)
                Exit Sub
            End If
        End Try
    End Sub
End Module
