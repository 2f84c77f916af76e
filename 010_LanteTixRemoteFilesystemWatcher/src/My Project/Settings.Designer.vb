Option Strict On
Option Explicit On

Namespace My

	' The user-scoped settings of the Filesystem Watcher (see Settings.settings): the job, the
	' connection and the watcher options as XML text, and the window's size, place and state.
	<Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute(),
	 Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>
	Partial Friend NotInheritable Class MySettings
		Inherits Global.System.Configuration.ApplicationSettingsBase

		Private Shared defaultInstance As MySettings = CType(Global.System.Configuration.ApplicationSettingsBase.Synchronized(New MySettings()), MySettings)

		Private Shared addedHandler As Boolean
		Private Shared addedHandlerLockObject As New Object

		<Global.System.Diagnostics.DebuggerNonUserCodeAttribute()>
		Private Shared Sub AutoSaveSettings(sender As Global.System.Object, e As Global.System.EventArgs)
			If My.Application.SaveMySettingsOnExit Then
				My.Settings.Save()
			End If
		End Sub

		Public Shared ReadOnly Property [Default]() As MySettings
			Get
				If Not addedHandler Then
					SyncLock addedHandlerLockObject
						If Not addedHandler Then
							AddHandler My.Application.Shutdown, AddressOf AutoSaveSettings
							addedHandler = True
						End If
					End SyncLock
				End If
				Return defaultInstance
			End Get
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("")>
		Public Property Job() As String
			Get
				Return CType(Me("Job"), String)
			End Get
			Set
				Me("Job") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("")>
		Public Property Connection() As String
			Get
				Return CType(Me("Connection"), String)
			End Get
			Set
				Me("Connection") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("")>
		Public Property Settings() As String
			Get
				Return CType(Me("Settings"), String)
			End Get
			Set
				Me("Settings") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("833, 566")>
		Public Property WindowSize() As Global.System.Drawing.Size
			Get
				Return CType(Me("WindowSize"), Global.System.Drawing.Size)
			End Get
			Set
				Me("WindowSize") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("0, 0")>
		Public Property WindowLocation() As Global.System.Drawing.Point
			Get
				Return CType(Me("WindowLocation"), Global.System.Drawing.Point)
			End Get
			Set
				Me("WindowLocation") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("0")>
		Public Property State() As Integer
			Get
				Return CType(Me("State"), Integer)
			End Get
			Set
				Me("State") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("531")>
		Public Property SplitterDistance() As Integer
			Get
				Return CType(Me("SplitterDistance"), Integer)
			End Get
			Set
				Me("SplitterDistance") = value
			End Set
		End Property

		<Global.System.Configuration.UserScopedSettingAttribute(),
		 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
		 Global.System.Configuration.DefaultSettingValueAttribute("True")>
		Public Property DoUpgrade() As Boolean
			Get
				Return CType(Me("DoUpgrade"), Boolean)
			End Get
			Set
				Me("DoUpgrade") = value
			End Set
		End Property
	End Class
End Namespace

Namespace My

	<Global.Microsoft.VisualBasic.HideModuleNameAttribute(),
	 Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),
	 Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>
	Friend Module MySettingsProperty

		<Global.System.ComponentModel.Design.HelpKeywordAttribute("My.Settings")>
		Friend ReadOnly Property Settings() As Global.LanteTixRemote_FilesystemWatcher.My.MySettings
			Get
				Return Global.LanteTixRemote_FilesystemWatcher.My.MySettings.Default
			End Get
		End Property
	End Module
End Namespace
