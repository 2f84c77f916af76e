Option Strict On
Option Explicit On

Namespace My

	' The application framework starts frmMain as the main form; the program ends when it closes.
	Partial Friend Class MyApplication

		<Global.System.Diagnostics.DebuggerStepThroughAttribute()>
		Public Sub New()
			MyBase.New(Global.Microsoft.VisualBasic.ApplicationServices.AuthenticationMode.Windows)
			Me.IsSingleInstance = False
			Me.EnableVisualStyles = True
			Me.SaveMySettingsOnExit = True
			Me.ShutdownStyle = Global.Microsoft.VisualBasic.ApplicationServices.ShutdownMode.AfterMainFormCloses
		End Sub

		<Global.System.Diagnostics.DebuggerStepThroughAttribute()>
		Protected Overrides Sub OnCreateMainForm()
			Me.MainForm = Global.LanteTixRemote_FilesystemWatcher.frmMain
		End Sub
	End Class
End Namespace
