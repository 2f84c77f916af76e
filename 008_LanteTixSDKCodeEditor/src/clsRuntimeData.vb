' Works out and holds the process-wide application data folder and the portable-mode flag, which
' clsTools.CanWriteInAppdata reads back. Initialize must run first, because APPDATA stays unset
' until RefreshAPPDATA fills it. RefreshAPPDATA chooses the startup folder when a portable marker
' file sits there. Otherwise it reads the folder from the current user's registry, or falls back
' to a Documents subfolder. It then prompts for a new folder until one is writable.
Imports System.IO
Imports Microsoft.Win32
Imports LanteTix_Shared

Public Class clsRuntimeData
    Private Shared _isPortable As Boolean
    Private Shared _APPDATA As String

    Public Shared ReadOnly Property PluginFolder As String
        Get
            ' Built from APPDATA on each read, so it follows later changes; read it only after
            ' Initialize, since Path.Combine fails on Nothing.
            Return Path.Combine(clsRuntimeData.APPDATA, "Plugins")
        End Get
    End Property
    Public Shared Sub Initialize()

        Call RefreshAPPDATA()
        Call InitToolProviders()
    End Sub
    Public Shared ReadOnly Property IsPortable As Boolean
        Get
            Return _isPortable
        End Get
    End Property
    Public Shared Property APPDATA As String
        Get
            Return _APPDATA
        End Get
        Set(value As String)
            _APPDATA = value
        End Set
    End Property
    Public Shared Sub RefreshAPPDATA()
        ' A file named ISPORTABLE in the startup folder wins over any registry setting; if that
        ' folder is not writable, End stops the process with no fallback.
        If File.Exists(Path.Combine(Application.StartupPath, "ISPORTABLE")) Then
            If clsTools.CanWriteInFolder(Application.StartupPath) = True Then
                clsRuntimeData.APPDATA = Application.StartupPath
                _isPortable = True
                Exit Sub
            Else
                MessageBox.Show("You are trying to use the portable version of LanteTix." & vbCrLf &
"However you do not have write access in the current application folder. Please copy LanteTix to a location with full access and restart the application." & vbCrLf &
"Sorry for the inconvenience.", "Cannot use current app data folder", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End
            End If
        End If
        _isPortable = False
        Dim AppdataAppfolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments), "LanteTix", "3.0")
        ' GetValue returns Nothing for a missing key and the sentinel for a missing value, so
        ' both, like an empty string, count as unset before the Wow6432Node key is tried.
        clsRuntimeData.APPDATA = CStr(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\LanteTix", "User_Dir_3_0", "%%%KEYNOTFOUND%%%"))
        If IsNothing(clsRuntimeData.APPDATA) OrElse clsRuntimeData.APPDATA = "%%%KEYNOTFOUND%%%" OrElse clsRuntimeData.APPDATA = "" Then
            clsRuntimeData.APPDATA = CStr(Registry.GetValue("HKEY_CURRENT_USER\SOFTWARE\Wow6432Node\LanteTix", "User_Dir_3_0", "%%%KEYNOTFOUND%%%"))
        End If
        If IsNothing(clsRuntimeData.APPDATA) OrElse clsRuntimeData.APPDATA = "%%%KEYNOTFOUND%%%" OrElse clsRuntimeData.APPDATA = "" Then
            'Reg wasnt found... We use the default % appfolder Then
            clsRuntimeData.APPDATA = AppdataAppfolder
            ' The default, for example Documents plus the LanteTix\3.0 subfolder, is written back
            ' so later starts read it from the registry.
            Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\LanteTix", "User_Dir_3_0", AppdataAppfolder)
        End If
        ' The probe also creates the folder if it does not exist yet.
        If clsTools.CanWriteInAppdata() = False Then
            MessageBox.Show("It appears that the current application data folder cannot be used" & vbCrLf &
"due to limited file access privileges." & vbCrLf &
"Please select a new application data folder with read/write access.", "Cannot use current app data folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Dim FBD As New FolderBrowserDialog
            FBD.SelectedPath = Application.StartupPath
            If FBD.ShowDialog = Windows.Forms.DialogResult.OK Then
                Registry.SetValue("HKEY_CURRENT_USER\SOFTWARE\LanteTix", "User_Dir_3_0", FBD.SelectedPath)
                ' The whole lookup reruns on the stored choice, so the prompt repeats until a
                ' writable folder is picked; cancelling ends the process.
                Call clsRuntimeData.RefreshAPPDATA()
            Else
                MessageBox.Show("Unfortunately LanteTix can not function without an application data folder," & vbCrLf &
"and will close. You will need to select a valid folder before you can start" & vbCrLf &
"using the software." & vbCrLf &
"Sorry for the inconvenience", "No app data folder selected.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End
            End If
        End If
    End Sub

    Private Shared Sub InitToolProviders()

    End Sub
End Class
