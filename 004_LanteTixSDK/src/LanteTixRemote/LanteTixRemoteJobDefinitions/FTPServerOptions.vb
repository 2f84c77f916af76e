' Holds the connection settings used for an FTP upload of a job. The Server getter normalizes the
' stored address on every read, so callers can append a file name directly. The attached type
' converter shows the object as an expandable entry in a property grid.
Imports System.ComponentModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
<ComponentModel.TypeConverter(GetType(FTPServerOptionsTypeConverter))>
Public Class FTPServerOptions
    Private _Server As String = ""
    <Description("The address of the FTP Server.")>
    Public Property Server As String
        Get
            Dim FTPServerName As String = _Server
            If Not FTPServerName.StartsWith("ftp://") Then
                FTPServerName = "ftp://" & FTPServerName
            End If
            If Not FTPServerName.EndsWith("/") Then
                FTPServerName &= "/"
            End If

            Return FTPServerName
        End Get
        Set(value As String)
            _Server = value

        End Set
    End Property

    <Description("The username to log in to the FTP Server.")>
    Public Property Username As String = ""

    <Description("The password with which to log in."),
    ComponentModel.PasswordPropertyText(True)>
    Public Property Password As String = ""

    <Description("Defines if an SSL connection should be used.")>
    Public Property UseSSL As Boolean = False

    <Description("Defines if FTP Passive Mode should be used.")>
    Public Property UsePassiveMode As Boolean = False

    <Description("Defines if the connection is kept alive between multiple connections.")>
    Public Property KeepAlive As Boolean = False
End Class
End Namespace
