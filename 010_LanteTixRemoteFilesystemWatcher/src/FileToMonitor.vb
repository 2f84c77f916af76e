Imports System.Threading

''' <summary>
''' A file waiting to be uploaded. A timer starts on creation and each ResetTimer starts it again;
''' once the file has stayed unchanged for the delay the callback gets the path, once, on a
''' thread-pool thread. StopthisForGood cancels it for good.
''' </summary>
Public Class FileToMonitor

	Private ReadOnly Path As String
	Private ReadOnly Delay As Integer
	Private ReadOnly Callback As Action(Of String)
	Private ReadOnly Timer As Timer
	Private ReadOnly Lock As New Object
	Private Stopped As Boolean

	''' <summary>True once the file has been handed to the callback.</summary>
	Public ReadOnly Property IsUploaded As Boolean

	Public Sub New(Path As String, Delay As Integer, Callback As Action(Of String))
		Me.Path = Path
		Me.Delay = Delay
		Me.Callback = Callback
		Timer = New Timer(AddressOf TimerElapsed, Nothing, Delay, Timeout.Infinite)
	End Sub

	Public Sub ResetTimer()
		SyncLock Lock
			If Not Stopped AndAlso Not _IsUploaded Then Timer.Change(Delay, Timeout.Infinite)
		End SyncLock
	End Sub

	Public Sub StopthisForGood()
		SyncLock Lock
			Stopped = True
			Timer.Dispose()
		End SyncLock
	End Sub

	Private Sub TimerElapsed(state As Object)
		SyncLock Lock
			If Stopped OrElse _IsUploaded Then Exit Sub
			_IsUploaded = True
			Timer.Dispose()
		End SyncLock
		Callback(Path)
	End Sub

End Class
