' Stops and restarts the Windows service named "CodeMeter.exe" when the form is shown with
' DoDoReset set to True, logging each step with a timestamp into the list box. It then sets the
' process exit code and closes the form: 0 for success, 1 if the stop fails, 2 if the start fails
' and 3 on an exception. The waits run on worker threads so the form stays responsive, and
' AddLogMessage marshals back to the UI thread.
Imports System.ServiceProcess

Namespace IxnoTor
Public Class frmResetCM
    Public Property DoDoReset As Boolean

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DoDoReset = False

    End Sub

    Public Sub AddLogMessage(msg As String)
        If ListBox1.InvokeRequired Then
            ' When called from a worker thread, the call is re-run on the UI thread and this call
            ' returns.
            Me.Invoke(New Action(Sub() AddLogMessage(msg)))
            Return
        End If
        ' Milliseconds are zero-padded to three digits, so 7 ms is written as ".007" after the "G"
        ' date and time.
        Dim logLine = "[" & Date.Now.ToString("G") & "." & Date.Now.Millisecond.ToString("000") & "] " & msg
        ListBox1.Items.Add(logLine)
        ' Scrolls the list box so the newest line stays visible.
        ListBox1.TopIndex = ListBox1.Items.Count - 1
    End Sub

    Private Async Sub frmResetCM_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        If DoDoReset Then
            Await ResetCodemeter()
        End If
    End Sub

    Private Async Function ResetCodemeter() As Task
        Try
            Dim CMcontrol = New ServiceController("CodeMeter.exe")
            ' Stop is skipped if the service is already stopped or stopping, because Stop throws
            ' on an already stopped service.
            If CMcontrol.Status <> ServiceControllerStatus.Stopped AndAlso CMcontrol.Status <> ServiceControllerStatus.StopPending Then CMcontrol.Stop()
            AddLogMessage("Stopping Codemeter service...")
            Await Task.Run(
                Sub()
                    ' If the service does not stop within 10 seconds, WaitForStatus throws, and
                    ' the Catch sets exit code 3.
                    CMcontrol.WaitForStatus(ServiceControllerStatus.Stopped, TimeSpan.FromMilliseconds(10000))
                End Sub
            )

            If CMcontrol.Status <> ServiceControllerStatus.Stopped Then
                AddLogMessage("Codemeter service could not be stopped. Service is now in status: " & CMcontrol.Status.ToString)
                Environment.ExitCode = 1
                Me.Close()
                Exit Function
            End If

            AddLogMessage("Restarting Codemeter service...")
            CMcontrol.Start()
            Await Task.Run(
                Sub()
                    CMcontrol.WaitForStatus(ServiceControllerStatus.Running, TimeSpan.FromMilliseconds(10000))
                End Sub
            )
            If CMcontrol.Status <> ServiceControllerStatus.Running Then
                AddLogMessage("Codemeter service could not be started. Service is now in status: " & CMcontrol.Status.ToString)
                Environment.ExitCode = 2
                Me.Close()
                Exit Function
            End If

            AddLogMessage("Codemeter service restarted successfully.")
            Environment.ExitCode = 0
            Me.Close()

        Catch ex As Exception
            ' Writes an error entry to the Application event log with event ID 101 and category 1.
            Using Log = New EventLog("Application")
                Environment.ExitCode = 3
                Log.Source = "Application"
                Log.WriteEntry("An exception occured while resetting the Codemeter service: " & ex.Message, EventLogEntryType.Error, 101, 1S)
            End Using
        End Try
    End Function
End Class
End Namespace
