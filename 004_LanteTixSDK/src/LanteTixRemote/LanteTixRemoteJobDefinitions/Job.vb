' Describes a remote processing job as one serializable object and delivers it to a server. The
' object carries metadata, a data source and nested data, evaluation, report, storage and feedback
' settings. GetXMLText serializes the whole object graph with XmlSerializer, and GetGZipArray
' passes that text through Compress. UploadToFTPServer writes either form to a uniquely named file
' on an FTP server, retrying failed attempts, and reports a status code. UploadByWCF hands the
' object to a service proxy and closes or aborts the channel in a Finally block.
Imports System.ComponentModel
Imports System.Net
Imports System.Net.Security
Imports System.Security.Cryptography.X509Certificates
Imports System.ServiceModel
Imports System.Text.RegularExpressions
Imports System.Xml.Serialization


Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
Public Class Job
    <Description("List of secondary parameters like AC Voltage or Temperature."),
    Category("Secondary Parameters")>
    Public Property Metadata As New List(Of Common.Metadata)

    <Description("The datasource to set for the spectra."),
    Category("General Settings")>
    Public Property Datasource As String

    <Description("If true the given secondary parameters will be overwritten with whatever is extracted from the datafile."),
    Category("Secondary Parameters")>
    Public Property OverrideAttributesWithFile As Boolean

    ''' <summary>
    ''' Browsable(False) only hides these nested settings from a property grid; they stay public and
    ''' are still serialized.
    ''' </summary>
    <Browsable(False)>
    Public Property Data As New Data

    <Browsable(False)>
    Public Property Evaluation As New Evaluation

    <Browsable(False)>
    Public Property Report As New Report

    <Browsable(False)>
    Public Property Storage As New Storage

    <Browsable(False)>
    Public Property Feedback As New Feedback


    ''' <summary>
    ''' Returns the XML defining the Job.
    ''' </summary>
    ''' <returns></returns>
    Public Function GetXMLText() As String
        Dim s As New XmlSerializer(GetType(Job))
        Using ms As New IO.MemoryStream
            s.Serialize(ms, Me)
            ' Serialize leaves the position at the end of the stream; without rewinding, ReadToEnd
            ' would return an empty string.
            ms.Seek(0, IO.SeekOrigin.Begin)
            Using sr As New IO.StreamReader(ms)
                Return sr.ReadToEnd()
            End Using
        End Using
    End Function

    ''' <summary>
    ''' Returns the GZip compressed byte array of the XML defining the Job
    ''' </summary>
    ''' <returns></returns>
    Public Function GetGZipArray() As Byte()
        ' Serializes first, then gzips the text through Compress.
        Return Compress(GetXMLText())
    End Function
    ''' <summary>
    ''' Uploads the JOB to a LanteTix Server FTP.
    ''' </summary>
    ''' <param name="FTPServer">The FTP Server</param>
    ''' <param name="Compressed">If true, the file will be GZip compressed before the upload</param>
    ''' <returns>The last FTP status code; -1 or -2 if the upload failed without a status code, -3 General Error</returns>
    ''' <remarks>Possibly throws System.Net.WebException</remarks>
    Public Function UploadToFTPServer(FTPServer As FTPServerOptions, Compressed As Boolean) As Integer
        Try
            ' A millisecond timestamp plus a GUID in format N (32 hex digits, no dashes) makes the
            ' name unique, such as Job_<17 digits>_(<32 hex digits>).gz. The name is fixed before
            ' the loop, so every retry targets the same file.
            Dim Filename As String = "Job_" & Format(DateTime.Now, "yyyyMMddHHmmssfff") & "_(" & Guid.NewGuid.ToString("N") & ")"
            If Compressed Then
                Filename &= ".gz"
            Else
                Filename &= ".xml"
            End If

            Dim Tries As Integer = 0
            Dim Success As Boolean = True
            Dim ResultCode As Integer = -1
            ' Up to six attempts run. Tries rises after each attempt, and the loop stops at the
            ' first success or once Tries reaches 6. ResultCode keeps the code from the last
            ' attempt.
            Do
                ' Reset on each pass so that a failure from an earlier attempt does not carry
                ' over.
                Success = True
                Try
                    'Prepare request and credentials
                    Dim Request As Net.FtpWebRequest = WebRequest.Create(FTPServer.Server & Filename)

                    Request.AuthenticationLevel = AuthenticationLevel.MutualAuthRequired
                    Request.EnableSsl = FTPServer.UseSSL
                    Request.KeepAlive = FTPServer.KeepAlive
                    Request.UsePassive = FTPServer.UsePassiveMode

                    Request.Credentials = New NetworkCredential(FTPServer.Username, FTPServer.Password)
                    Request.Method = Net.WebRequestMethods.Ftp.UploadFile

                    'Upload file
                    Using ufstream = Request.GetRequestStream()
                        ' A stream that cannot be written marks the attempt as failed, but the
                        ' response is still read below.
                        If ufstream.CanWrite Then
                            If Compressed Then
                                Dim Data = Me.GetGZipArray()
                                ufstream.Write(Data, 0, Data.Length)
                            Else
                                ' Disposing the StreamWriter flushes the XML and also closes the
                                ' request stream. The compressed path relies on the outer Using
                                ' instead.
                                Using sw As New IO.StreamWriter(ufstream)
                                    sw.Write(Me.GetXMLText)
                                End Using
                            End If
                        Else
                            Success = False
                        End If
                    End Using
                    'Closing connection
                    Using response As Net.FtpWebResponse = Request.GetResponse()
                        ' Only 226 (ClosingData) counts as success. Any other status is kept in
                        ' ResultCode and triggers another attempt.
                        ResultCode = response.StatusCode
                        If Not response.StatusCode = FtpStatusCode.ClosingData Then
                            Success = False
                        End If
                    End Using

                Catch webex As WebException
                    ' Pulls a three-digit code out of the exception text. For example, a message
                    ' like "...: (550) ..." yields 550. Messages without such a code map to -2.
                    Dim Match = Regex.Match(webex.Message, ".+\((\d{3})\).+", RegexOptions.Singleline)
                    If Match.Success AndAlso Match.Groups(1).Success Then
                        ResultCode = Integer.Parse(Match.Groups(1).Value)
                    Else
                        ResultCode = -2
                    End If
                    Success = False
                Catch ex As Exception
                    ' Any other exception maps to -1 and is also retried.
                    Success = False
                    ResultCode = -1
                End Try
                Tries += 1
            Loop Until Success Or Tries > 5
            Return ResultCode
        Catch ex As Exception
            ' Exceptions that escape the retry loop return -3 instead of propagating.
            Return -3
        End Try
    End Function

    ''' <summary>
    ''' Returns Nothing on success and reports a failure as an exception object instead of throwing.
    ''' A False reply from AddJob becomes an InvalidOperationException.
    ''' </summary>
    Public Function UploadByWCF(Address As String, Identifier As String) As Exception
        Try
            Dim Proxy = LanteTixRemoteWCF.LanteTixRemoteWCFProxy.GetDefaultProxy(Address, Identifier)
            Try
                Dim ExitCode = Proxy.AddJob(Me)
                If ExitCode Then
                    Return Nothing
                Else
                    Return New InvalidOperationException("The job was not sent successfully due to unknown reasons.")
                End If
            Finally
                ' Runs whether AddJob returns or throws, so the channel is closed or aborted
                ' before the result is returned.
                CloseChannel(Proxy)
            End Try
        Catch ex As Exception
            Return ex
        End Try
    End Function

    ''' <summary>
    ''' Close on a faulted channel would throw, so a faulted channel is aborted directly. If Close
    ''' itself fails, Abort releases the channel without rethrowing.
    ''' </summary>
    Private Shared Sub CloseChannel(Channel As ICommunicationObject)
        If Channel Is Nothing Then Return
        Try
            If Channel.State = CommunicationState.Faulted Then
                Channel.Abort()
            Else
                Channel.Close()
            End If
        Catch
            Channel.Abort()
        End Try
    End Sub

End Class
End Namespace
