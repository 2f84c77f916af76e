' Collects FTP connection settings from three text boxes and three check boxes. Each property
' reads or writes one control directly, so values set in code appear in the UI at once.
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions

Namespace Tools
Public Class FTPServerInputControl

    ''' <summary>
    ''' Builds a new FTPServerOptions from the current control state on every read, so the result
    ''' does not follow later edits. No field is trimmed or checked here, so an empty server name
    ''' reaches the options object unchanged.
    ''' </summary>
    Public ReadOnly Property FTPServerInfos As FTPServerOptions
        Get
            Return New FTPServerOptions With {.Server = Me.tbServer.Text, .Username = Me.tbUsername.Text, .Password = Me.tbPassword.Text,
                .UsePassiveMode = Me.cbUsePassive.Checked, .UseSSL = Me.cbUseSSL.Checked, .KeepAlive = Me.cbKeepAlive.Checked}
        End Get

    End Property

    Public Property KeepAlive As Boolean
        Get
            Return cbKeepAlive.Checked
        End Get

        Set(value As Boolean)
            cbKeepAlive.Checked = value
        End Set
    End Property

    Public Property Server As String
        Get
            Return tbServer.Text
        End Get

        Set(value As String)
            tbServer.Text = value
        End Set
    End Property

    Public Property Username As String
        Get
            Return tbUsername.Text
        End Get

        Set(value As String)
            tbUsername.Text = value
        End Set
    End Property

    Public Property Password As String
        Get
            Return tbPassword.Text
        End Get

        Set(value As String)
            tbPassword.Text = value
        End Set
    End Property

    Public Property UseSSL As Boolean
        Get
            Return cbUseSSL.Checked
        End Get

        Set(value As Boolean)
            cbUseSSL.Checked = value
        End Set
    End Property

    Public Property UsePassiveMode As Boolean
        Get
            Return cbUsePassive.Checked
        End Get

        Set(value As Boolean)
            cbUsePassive.Checked = value
        End Set
    End Property

End Class
End Namespace
