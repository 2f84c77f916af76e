Imports System.ComponentModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions

    ''' <summary>
    ''' Represents a set of contact information that are used to send back the result. One of the fields <see cref="EMailAddress"/>, <see cref="FTPServer"/> must be set.
    ''' </summary>
    ''' <remarks></remarks>
    <TypeConverter(GetType(ContactInformationTypeConverter))>
    Public Class ContactInformation

        <Description("The contact E-Mail address to which reports or results are mailed.")>
        Public Property EMailAddress As String

        <Description("FTP Server information to which results or reports are uploaded.")>
        Public Property FTPServer As FTPServerOptions

        ''' <summary>
        ''' Creates a new contact information class.
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub New()
            EMailAddress = ""
            FTPServer = New FTPServerOptions
        End Sub
    End Class

End Namespace
