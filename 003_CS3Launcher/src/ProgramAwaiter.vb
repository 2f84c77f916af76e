' Keeps a small form, hidden from the taskbar, on screen while a launched process starts up. It
' closes the form once that process shows a window, exits or runs out of time. StartListening
' polls on a background task and sends every UI action back through Invoke. The form's handle must
' therefore already exist, which the startup code ensures by showing the form first.
Imports System.Threading
Imports CS3Launcher.OnlineClientWCF
Imports WibuCmNET

Public Class ProgramAwaiter

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        Me.Icon = My.Resources.LanteTix3_CS_Icon_256_v4
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.ShowInTaskbar = False

    End Sub

    Public Sub StartListening(p As Process)
        Task.Run(
            Sub()
                ' Polls every 100 ms for up to 60 seconds, and the loop also stops early if the
                ' process ends.
                Dim timeoutCS3InitialSeconds = 60
                Dim t = DateTime.Now
                Do Until p.MainWindowHandle <> IntPtr.Zero
                    Thread.Sleep(100)
                    If DateTime.Now - t > TimeSpan.FromSeconds(timeoutCS3InitialSeconds) OrElse p.HasExited Then
                        Exit Do
                    End If
                Loop

                ' Checking for exit first means a process that dies before drawing a window gets
                ' the exit message, not the timeout one.
                If p.HasExited Then
                    Invoke(Sub() MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The CS3 process exited before a window was created. There may have been an error during execution. Please check the LanteTix log file and/or the Windows event log.", "LanteTix failed to start", MessageBoxButtons.OK, MessageBoxIcon.Error))
                ElseIf p.MainWindowHandle = IntPtr.Zero Then
                    Invoke(Sub() MessageBox.Show(If(Me.IsDisposed, Nothing, Me), "The CS3 could not be started during a reasonable time. There may have been an error during execution. Please check the LanteTix log file and/or the Windows event log.", "LanteTix failed to start", MessageBoxButtons.OK, MessageBoxIcon.Error))
                End If

                ' Closing the form ends the message loop that the startup code runs on it, which
                ' lets the launcher exit in every outcome.
                Invoke(Sub() Me.Close())
            End Sub)
    End Sub
End Class
