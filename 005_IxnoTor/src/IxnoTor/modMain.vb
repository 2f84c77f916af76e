Imports System.Threading
Imports System.Windows.Forms.Application

Namespace IxnoTor
Module modMain

    Private frmMain As frmMain
    Dim AppMutex As Threading.Mutex

    Public Sub Main()
        EnableVisualStyles()
        SetCompatibleTextRenderingDefault(False)

        'First enable Transport Layer Security (TLS) versions
        Net.ServicePointManager.SecurityProtocol = Net.ServicePointManager.SecurityProtocol Or Net.SecurityProtocolType.Tls12 Or Net.SecurityProtocolType.Tls11

        ' Only the first argument is checked, case-insensitively. The reset copy is started by the
        ' running main copy, so it skips the single-instance check.
        Dim isReset = My.Application.CommandLineArgs.Count > 0 AndAlso My.Application.CommandLineArgs(0).ToLower = "/restartcm"

        ' The "Global\" prefix makes the name visible across all sessions on the machine, so a
        ' copy in another user's session also counts as running.
        If Not isReset AndAlso Mutex.TryOpenExisting("Global\RXT_89c69da3-cec6-481e-9f34-c69fcaa5f069", AppMutex) Then
            MessageBox.Show("Another instance of the LanteTix Online Client is already open. Please use the existing instance for connection!",
                            "Application is running...", MessageBoxButtons.OK, MessageBoxIcon.Information)

            Dim oOnlineClientProxy As OnlineClientWCF.OnlineClientProxy = Nothing

            Dim dStart = Date.Now

            ' Any failure to reach the running copy is swallowed, and this copy ends the process
            ' either way.
            Try
                'Open WCF connection to running instance of the LanteTix Online Client
                oOnlineClientProxy = OnlineClientWCF.OnlineClientProxy.GetDefaultProxy
                oOnlineClientProxy.Open()
                'Invoke WCF function to show the main app form
                oOnlineClientProxy.ShowWindow()
            Catch ex As Exception
                ' A faulted channel throws on Close, so it must be aborted instead.
                If oOnlineClientProxy IsNot Nothing AndAlso oOnlineClientProxy.State = ServiceModel.CommunicationState.Faulted Then
                    'If communication is in faulted state, we have to abort the connection
                    oOnlineClientProxy.Abort()
                ElseIf oOnlineClientProxy IsNot Nothing Then
                    oOnlineClientProxy.Close()
                End If
            End Try

            End

        End If

        ' Owning the mutex from creation marks this copy as the running one until the Finally
        ' block releases it.
        AppMutex = New Mutex(True, "Global\RXT_89c69da3-cec6-481e-9f34-c69fcaa5f069")

        Try
            If isReset Then
                Run(New frmResetCM With {.DoDoReset = True})
            Else
                'The main application form
                frmMain = New frmMain
                Run(frmMain)
            End If

        Finally
            'Release the MUTEX
            AppMutex.Close()
            AppMutex.Dispose()
        End Try

    End Sub


End Module
End Namespace
