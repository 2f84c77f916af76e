' Starts the editor by turning on long-path support and TLS 1.1/1.2 and setting up visual styles.
' It initializes the runtime data, creates the main and compilation forms in Appforms, and then
' runs the message loop on the main form.
Imports LanteTix_Shared.PluginCode


Friend Module modMain

    <STAThread>
    Public Sub Main()
        AppContext.SetSwitch("Switch.System.IO.UseLegacyPathHandling", False)
        AppContext.SetSwitch("Switch.System.IO.BlockLongPaths", False)
        System.Net.ServicePointManager.SecurityProtocol = System.Net.ServicePointManager.SecurityProtocol Or System.Net.SecurityProtocolType.Tls12 Or System.Net.SecurityProtocolType.Tls11
        Application.EnableVisualStyles()
        Application.SetCompatibleTextRenderingDefault(False)
        Dim v As New LanteTix_SDK.libMath.Complex(12.32, 321)

        clsRuntimeData.Initialize()
        Appforms.frmMain = New frmMain
        Appforms.frmCompilation = New frmCompilation
        Application.Run(Appforms.frmMain)
    End Sub


End Module
