Namespace IxnoTor
''' <summary>
''' Borderless "Please wait..." note shown over the main form while the connection tests run.
''' </summary>
Public Class PleaseWaitDialog

    Public Sub New()
        InitializeComponent()
        Me.ShowInTaskbar = False
    End Sub
End Class
End Namespace
