' Watches a folder for new or changed files and sends each one as a remote job, using the job and
' connection held by the options control. The start/stop button creates a fresh FileSystemWatcher.
' Its Created, Changed and Deleted events keep a path-keyed dictionary of FileToMonitor entries
' under CreatedLock, and each entry is given DoUpload as its callback. DoUpload runs under
' UploadLock, fills the job's data from the file in one of three ways, and uploads by FTP or WCF.
' Loading the form restores the XML-serialized job, connection and watcher settings, and closing
' it writes them back.
Imports System.IO
Imports System.Text.RegularExpressions
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Tools
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions
Imports System.Xml.Serialization
Imports System.Configuration
Imports System.Security.Policy

Public Class frmMain

	Sub New()
		' These switches turn on long-path support. They are set before anything touches
		' System.IO, because the runtime reads such switches on first use and caches them.
		System.AppContext.SetSwitch("Switch.System.IO.UseLegacyPathHandling", False)
		System.AppContext.SetSwitch("Switch.System.IO.BlockLongPaths", False)
		' Repairs or upgrades the user config before the designer code or Load reads My.Settings.
		UpgradeSettings()
		InitializeComponent()
	End Sub
	''' <summary>
	''' WithEvents lets the Handles clauses below follow whatever instance is assigned, so each new
	''' watcher made on start is wired up automatically.
	''' </summary>
	Private WithEvents Watcher As FileSystemWatcher
	Private Settings As FileWatcherSettings
	''' <summary>
	''' Keyed by full path; an entry stays after upload so that later events can tell a pending file
	''' from an already uploaded one.
	''' </summary>
	Private CheckedFiles As Dictionary(Of String, FileToMonitor)
	''' <summary>
	''' Watcher events arrive on thread-pool threads, and Dictionary is not thread-safe, so all
	''' reads and writes of CheckedFiles in the event handlers go through this lock.
	''' </summary>
	Private CreatedLock As Object = New Object
	''' <summary>
	''' Serializes DoUpload so that only one file fills and sends the shared job at a time.
	''' </summary>
	Private UploadLock As Object = New Object

	Private Sub frmMain_Resize(sender As Object, e As EventArgs) Handles Me.Resize
		' While minimized the window leaves the taskbar and is reached only through the tray icon;
		' double-clicking that icon restores it.
		If Me.WindowState = FormWindowState.Minimized Then
			Me.ShowInTaskbar = False
		Else
			Me.ShowInTaskbar = True
		End If
	End Sub
	Private Sub NotifyIcon1_MouseDoubleClick(sender As Object, e As MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
		Me.WindowState = FormWindowState.Normal
	End Sub
	Private Sub ChangeEnable(ByVal State As Boolean)
		LanteTixRemoteOptions1.Enabled = State
	End Sub
	''' <summary>
	''' Callers include watcher and upload threads, so the append is marshalled to the UI thread
	''' with a blocking Invoke.
	''' </summary>
	Public Sub AppendMessage(Text As String)
		If RichTextBox1.InvokeRequired Then
			Me.Invoke(Sub() RichTextBox1.AppendText("[" & DateTime.Now.ToString & "] " & Text & vbNewLine))
		Else
			RichTextBox1.AppendText("[" & DateTime.Now.ToString & "] " & Text & vbNewLine)
		End If
	End Sub
	Private Sub btnStartStop_Click(sender As Object, e As EventArgs) Handles btnStartStop.Click
		' Acts as a toggle: a missing or stopped watcher means start, otherwise stop.
		If Watcher Is Nothing OrElse Not Watcher.EnableRaisingEvents Then
			'If list of already checked files is not empty, ask if it should be reset
			If CheckedFiles IsNot Nothing AndAlso CheckedFiles.Count > 0 Then
				If MessageBox.Show(Me, "Do you want to reset the list of already uploaded filenames?", "Reset checked files", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
					CheckedFiles.Clear()
				End If
			End If
			'Start watcher
			Watcher = New FileSystemWatcher
			Watcher.Filter = If(String.IsNullOrEmpty(Settings.Filter), "*.*", Settings.Filter)
			Watcher.IncludeSubdirectories = Settings.WatchSubfolders
			' Options stay locked while the watcher runs, and every failed start path re-enables
			' them.
			Me.ChangeEnable(False)
			Try
				' The Path setter throws for an empty or nonexistent directory, so a bad setting
				' is reported here before any events are enabled.
				Watcher.Path = Settings.Path
			Catch ex As Exception
				Dim sb As New System.Text.StringBuilder
				sb.AppendLine("The defined path seems to be invalid or unsupported: " & ex.Message)
				sb.AppendLine()
				sb.AppendLine("Please check that the path is correct, exists and is accessible.")
				sb.AppendLine("In case of network locations, please map the location to a network drive and use this instead.")
				MessageBox.Show(Me, sb.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Me.ChangeEnable(True)
				Exit Sub
			End Try
			Try
				' Enabling can still fail, for example if the directory disappears in the
				' meantime, and that case is handled in the catch below.
				Watcher.EnableRaisingEvents = True
				AppendMessage("Watcher started in path " & Watcher.Path)
			Catch ex As Exception
				Watcher.EnableRaisingEvents = False
				If CheckedFiles.Values.Where(Function(c) Not c.IsUploaded).Count > 0 Then
					If MessageBox.Show(Me, "Do you want to stop the upload of all files in the queue?", "Stop uploads?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
						For Each item In CheckedFiles.Values
							item.StopthisForGood()
						Next
					End If
				End If
				AppendMessage("The Watcher stopped with an error: " & ex.Message)
				MessageBox.Show(Me, "The Filesystem Watcher encountered an error: " & ex.Message & Environment.NewLine & Environment.NewLine & "Please check the settings and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Me.ChangeEnable(True)
			End Try
		Else
			' Stopping only disables events; queued entries are left as they are.
			Watcher.EnableRaisingEvents = False
			AppendMessage("Watcher stopped.")
			ChangeEnable(True)
		End If
	End Sub
	Private Sub Watcher_Error(sender As Object, e As System.IO.ErrorEventArgs) Handles Watcher.Error
		If Me.InvokeRequired Then
			' BeginInvoke re-enters this handler on the UI thread without blocking the watcher's
			' thread while the message box is open.
			Me.BeginInvoke(Sub() Watcher_Error(sender, e))
			Exit Sub
		End If
		Watcher.EnableRaisingEvents = False
		MessageBox.Show(Me, "The Filesystem Watcher encountered an error: " & e.GetException.Message & Environment.NewLine & Environment.NewLine & "Please check the settings and try again.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
		Me.ChangeEnable(True)
	End Sub
	Private Sub Watcher_Created(sender As Object, e As FileSystemEventArgs) Handles Watcher.Created, Watcher.Changed
		SyncLock CreatedLock
			Dim Attr As FileAttributes
			Try
				' FileNotFoundException and DirectoryNotFoundException both derive from
				' IOException, so a file that vanished before the event was handled is simply
				' ignored.
				Attr = File.GetAttributes(e.FullPath)
			Catch ex As IOException
				' The file was already deleted or renamed.
				Exit Sub
			End Try
			' Folders raise events too, but only files are queued.
			If Attr.HasFlag(FileAttributes.Directory) Then Exit Sub
			' A file that is still pending has its existing entry reset instead of being queued
			' twice. A file that was already uploaded and then changes gets a brand-new entry, so
			' it is sent again.
			If CheckedFiles.ContainsKey(e.FullPath) AndAlso Not CheckedFiles(e.FullPath).IsUploaded Then
				CheckedFiles(e.FullPath).ResetTimer()
			Else
				'Else add or replace, but start new file watcherthread
				If CheckedFiles.ContainsKey(e.FullPath) Then CheckedFiles.Remove(e.FullPath)
				' The configured delay and DoUpload go to the new entry, which invokes DoUpload
				' with this path.
				CheckedFiles.Add(e.FullPath, New FileToMonitor(e.FullPath, Settings.UnchangedUploadDelay, AddressOf DoUpload))
				AppendMessage("Added file to queue: " & e.Name & ".")
			End If
		End SyncLock
	End Sub
	Private Sub Watcher_Removed(sender As Object, e As FileSystemEventArgs) Handles Watcher.Deleted
		SyncLock CreatedLock
			If CheckedFiles.ContainsKey(e.FullPath) Then
				If Not CheckedFiles(e.FullPath).IsUploaded Then
					AppendMessage("Removing file from queue: " & e.Name & ".")
				End If
				' The entry is stopped before it is dropped, so a pending entry for a deleted file
				' is not left running.
				CheckedFiles(e.FullPath).StopthisForGood()
				CheckedFiles.Remove(e.FullPath)
			End If
		End SyncLock
	End Sub
	''' <summary>
	''' Returns a regex pattern, not a literal: "\t" matches a tab, and the default "\s+" treats any
	''' run of whitespace as one separator.
	''' </summary>
	Private Function GetSplit() As String
		Select Case Settings.Separator
			Case FileWatcherSettings.enumSeparator.TAB
				Return "\t"
			Case FileWatcherSettings.enumSeparator.Comma
				Return ","
			Case Else
				Return "\s+"
		End Select
	End Function

	Private Sub DoUpload(Path As String)
		SyncLock UploadLock
			Dim Job As LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Job = LanteTixRemoteOptions1.GetJob
			Dim conn As LanteTixRemoteOptions.ConnectionSettings = LanteTixRemoteOptions1.GetConnection
			'Read Data
			If Settings.Filehandling = FileWatcherSettings.enumFilehandlingType.KnownFormat Then
				Job.Data.Type = LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Data.enumDataType.Base64String
				Job.Data.ImpedanceSpectra.Clear()
				Job.Data.Base64Data = Convert.ToBase64String(File.ReadAllBytes(Path))
			Else
				If String.IsNullOrEmpty(Settings.UnknownFormatName) Then
					Job.Data.Type = LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Data.enumDataType.ImpedanceSpectra
					Dim lines() As String = File.ReadAllLines(Path)
					' Columns are 1-based. For frequency, real and imaginary in columns 1, 2 and
					' 3, maxcol is 3 and a line needs at least three parts.
					Dim maxcol As Integer = Math.Max(Math.Max(Settings.FrequencyColumn, Settings.ZRealColumn), Settings.ZImagColumn)
					Dim splitPattern = GetSplit()
					Dim separatorregex = New Regex(splitPattern)
					Dim newEIS As New ImpedanceSpectrum With {.SourceFilename = Path, .Datasource = "Filesystem Watcher"}
					For i = 0 To lines.Count - 1
						' Leading whitespace would make Regex.Split return an empty first element,
						' so whitespace-separated lines are trimmed first. For example, "  100
						' 5.2  -3.1" becomes three parts.
						Dim parts() As String = separatorregex.Split(If(splitPattern = "\s+", lines(i).Trim(), lines(i)))
						Dim Freq, ZReal, ZImg As Double
						' The AndAlso count check keeps the indexes in range. Lines with too few
						' parts or a non-numeric field, such as header lines, are skipped, and
						' parsing uses the current culture.
						If parts.Count >= maxcol AndAlso (Double.TryParse(parts(Settings.FrequencyColumn - 1), Freq) _
								And Double.TryParse(parts(Settings.ZRealColumn - 1), ZReal) _
								And Double.TryParse(parts(Settings.ZImagColumn - 1), ZImg)) Then
							' When set, the sign of the imaginary part is flipped: -3.1 is stored
							' as 3.1.
							If Settings.InvertZImag Then ZImg *= -1
							newEIS.Data.Add(New EISDatapoint(Freq, ZReal, ZImg, True))
						End If
					Next
					Job.Data.ImpedanceSpectra.Clear()
					Job.Data.Base64Data = String.Empty
					Job.Data.ImpedanceSpectra.Add(newEIS)
				Else
					Dim S As String = File.ReadAllText(Path)
					Job.Data.Type = LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Data.enumDataType.TextData
					Job.Data.ImpedanceSpectra.Clear()
					Job.Data.Base64Data = String.Empty
					Job.Data.TextData = S
					Job.Data.TextDataFormatName = Settings.UnknownFormatName
				End If
			End If
			'Upload Job
			If conn.ConnectionType = LanteTixRemoteOptions.ConnectionSettings.enumConnectionType.FTP Then
				Job.UploadToFTPServer(conn.FTPConnection, True)
			Else
				' The WCF upload reports failure by returning an exception rather than throwing,
				' so it is only logged. The FTP call's outcome is not checked here, and "File
				' handled" is logged either way.
				Dim Ex As Exception = Job.UploadByWCF(conn.Address, conn.Identifier)
				If Ex IsNot Nothing Then AppendMessage("WCF Error: " & Ex.Message)
			End If
			AppendMessage("File handled: " & Path)
		End SyncLock
	End Sub

	Private Sub frmMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
		' Adds TLS 1.1 and 1.2 with Or, so any protocols already enabled stay enabled.
		System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11
		CheckedFiles = New Dictionary(Of String, FileToMonitor)
		'Load settings and update Form
		Try
			' A missing or unreadable stored job or connection is silently skipped, leaving the
			' control's defaults in place.
			Dim xmls As New XmlSerializer(GetType(LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Job))
			Using sr As New StringReader(My.Settings.Job)
				Dim Job As LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Job = xmls.Deserialize(sr)
				LanteTixRemoteOptions1.SetJob(Job)
			End Using
		Catch ex As Exception
		End Try
		Try
			Dim xmls As New XmlSerializer(GetType(LanteTixRemoteOptions.ConnectionSettings))
			Using sr As New StringReader(My.Settings.Connection)
				Dim C As LanteTixRemoteOptions.ConnectionSettings = xmls.Deserialize(sr)
				LanteTixRemoteOptions1.SetConnection(C)
			End Using
		Catch ex As Exception
		End Try
		Try
			Dim xmls As New XmlSerializer(GetType(FileWatcherSettings))
			Using sr As New StringReader(My.Settings.Settings)
				Settings = xmls.Deserialize(sr)
			End Using
		Catch ex As Exception
			' Watcher settings must not be Nothing, because starting the watcher and DoUpload read
			' them, so a fresh instance is used when deserialization fails.
			Settings = New FileWatcherSettings()
		End Try
		' The same Settings instance is handed to the options control, so no copy is kept here.
		LanteTixRemoteOptions1.AdditionalSettings.Add("Filesystem Watcher Settings", Settings)
		LanteTixRemoteOptions1.RefreshOptions()
		Me.Size = My.Settings.WindowSize
		Me.Location = My.Settings.WindowLocation
		Me.WindowState = CType(My.Settings.State, FormWindowState)
		SplitContainer1.SplitterDistance = My.Settings.SplitterDistance
	End Sub

	Private Sub frmMain_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
		'Save settings
		Dim xmls As New XmlSerializer(GetType(LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions.Job))
		Using sw As New StringWriter()
			xmls.Serialize(sw, LanteTixRemoteOptions1.GetJob)
			My.Settings.Job = sw.ToString
		End Using
		xmls = New XmlSerializer(GetType(LanteTixRemoteOptions.ConnectionSettings))
		Using sw As New StringWriter
			xmls.Serialize(sw, LanteTixRemoteOptions1.GetConnection)
			My.Settings.Connection = sw.ToString
		End Using
		xmls = New XmlSerializer(GetType(FileWatcherSettings))
		Using sw As New StringWriter()
			xmls.Serialize(sw, Settings)
			My.Settings.Settings = sw.ToString
		End Using
		If Me.WindowState <> FormWindowState.Minimized Then
			'Saving minimized size causes unmanageable form.
			My.Settings.WindowSize = Me.Size
			My.Settings.WindowLocation = Me.Location
		End If
		' The window state is saved even when it is minimized, and Load restores it.
		My.Settings.State = Me.WindowState
		My.Settings.SplitterDistance = SplitContainer1.SplitterDistance
		My.Settings.Save()
	End Sub

	Private Sub WriteStartupErrorLog(msg As String)
		' The default logging did not work because we may depend on settings.
		' So we'll open a simple log file directly and write possible startup errors there.
		Try
			' The timestamp is formatted directly and appended to a file in the user's Personal
			' folder. If that write fails, the error goes to the console instead.
			Dim TimeString As String = Format(Date.Now, "[dd/MM/yyyy, HH:mm:ss:ffff]")
			File.AppendAllText(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "LanteTixStartupLog.txt"), vbNewLine & TimeString & " (FSWatch) " & msg)
		Catch ex As Exception
			Console.WriteLine(ex.ToString)
		End Try
	End Sub
	Private Sub UpgradeSettings()
		'See https://stackoverflow.com/questions/2586647/what-is-the-correct-way-to-initialize-a-settings-class-in-a-customized-setup-pro
		'Did not work in practice (yet, still unknown why). Now it manually deletes the file, which does give the desired result.
		'Attempt fix for Settings Corrupted exception
		'1) Try to load config and catch ConfigurationErrorsException
		Try
			' Opening the per-user configuration throws ConfigurationErrorsException, carrying the
			' file name, when the user config is corrupt. Deleting that file lets settings load
			' from defaults.
			ConfigurationManager.OpenExeConfiguration(ConfigurationUserLevel.PerUserRoamingAndLocal)
		Catch ex As ConfigurationErrorsException
			Dim Path As String = ex.Filename
			If File.Exists(Path) Then File.Delete(Path)
			WriteStartupErrorLog("Corrupt configuration encountered, deleting old config file.")
		End Try
		Try
			'2) Only try upgrade if necessary and catch possible errors
			If My.Settings.DoUpgrade Then
				My.Settings.Upgrade()
				My.Settings.DoUpgrade = False
				My.Settings.Save()
			End If
		Catch ex As Exception
			'3) Display Message and quit
			If TypeOf ex Is ConfigurationErrorsException Then
				Dim File1 As String = CType(ex, ConfigurationErrorsException).Filename
				Dim File2 As String = ""
				If ex.InnerException IsNot Nothing AndAlso TypeOf ex.InnerException Is ConfigurationErrorsException Then
					File2 = CType(ex.InnerException, ConfigurationErrorsException).Filename
				End If
				' Each name gets a line break only if present, and " and " is inserted only when
				' both names exist. Non-configuration exceptions fall through and startup
				' continues.
				File1 = If(Not String.IsNullOrEmpty(File1), File1 & vbNewLine, "")
				File2 = If(Not String.IsNullOrEmpty(File2), File2 & vbNewLine, "")
				MessageBox.Show("The Filesystem Watcher configuration file is irreversably corrupt. Please try to manually delete" & vbNewLine & File1 & If(String.IsNullOrEmpty(File1) OrElse String.IsNullOrEmpty(File2), "", " and " & vbNewLine) & File2 & vbNewLine & " and try starting the Filesystem Watcher again! Sorry for the inconvenience.", "Filesystem Watcher is unable to start.", MessageBoxButtons.OK, MessageBoxIcon.Error)
				Environment.Exit(1)
			End If
		End Try
	End Sub
End Class
