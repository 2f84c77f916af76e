' A form kept out of the taskbar that stays open while a started process is launching. A
' background task waits until that process has a main window, exits, or 60 seconds pass. On exit
' or timeout the task reports the failure in a message box, and in every case it closes the form.
Imports System.IO
Imports System.Threading
Imports System.Runtime.InteropServices

Public Class ProgramAwaiter

    <DllImport("user32.dll", EntryPoint:="SetForegroundWindow")>
    Private Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    Public Sub New()
        InitializeComponent()
        Me.Icon = My.Resources.LanteTix3_Icon_256_v4
        Me.ShowInTaskbar = False
    End Sub

    Public Sub StartListening(ByVal p As Process)
        ' Polling runs on a thread-pool thread so the form's UI thread stays free, and every UI
        ' action below goes through Invoke because it must run on the thread that owns the form.
        Task.Run(Sub()
                     ' Maximale Wartezeit in Sekunden auf die Variable setzen
                     Dim maxWaitTime As Integer = 60

                     ' Startzeit merken
                     Dim startTime As DateTime = DateTime.Now

                     While p.MainWindowHandle = IntPtr.Zero
                         ' Kurz warten, um die CPU-Last zu reduzieren
                         Thread.Sleep(100)

                         ' With 100 ms sleeps, a process that stays alive without a window is
                         ' checked roughly 600 times before the 60-second limit ends the loop.
                         If (DateTime.Now - startTime > TimeSpan.FromSeconds(maxWaitTime)) OrElse p.HasExited Then
                             ' Die maximale Wartezeit ist überschritten
                             Exit While
                         End If
                     End While

                     ' Exit is tested before the window handle, so the exit message is shown when
                     ' both conditions hold.
                     If p.HasExited Then
                         Me.Invoke(Sub() MessageBox.Show(If(Me.IsDisposed, Nothing, Me),
                         "The LanteTix process exited before a window was created. There may have been an error during execution. Please check the LanteTix log file and/or the Windows event log.",
                         "LanteTix failed to start", MessageBoxButtons.OK, MessageBoxIcon.Error))
                     ElseIf p.MainWindowHandle = IntPtr.Zero Then
                         ' Die maximale Wartezeit ist überschritten
                         Me.Invoke(Sub() MessageBox.Show(If(Me.IsDisposed, Nothing, Me),
                         "The LanteTix process could not be started during a reasonable time. There may have been an error during execution. Please check the LanteTix log file and/or the Windows event log.",
                         "LanteTix failed to start", MessageBoxButtons.OK, MessageBoxIcon.Error))
                     End If

                     ' Closing the form ends the Application.Run call in Main, so the launcher
                     ' exits whether or not the start succeeded.
                     Me.Invoke(Sub()
                                   Me.Close()
                               End Sub)
                 End Sub)
    End Sub
End Class
