Imports System.Net.Mail
Imports System.Net
Imports System.ComponentModel

Namespace jwNetTools

   ''' <summary>
   ''' Sends mail asynchronously over SMTP. Each call to SendGeneric, SendWithGMail or SendWithGMX
   ''' returns a DateTime key. The caller uses that key to look up the send's outcome in
   ''' MessageStates, and its exceptions in Errors, after SendCompleted has run.
   ''' </summary>
   Public Class MailSender
      ''' <summary>
      ''' Holds each message under its send key so that SendCompleted can dispose it once the send
      ''' finishes.
      ''' </summary>
      Private Messages As Dictionary(Of DateTime, MailMessage)

      ''' <summary>
      ''' Holds each SMTP client under its send key for the same disposal in SendCompleted.
      ''' </summary>
      Private Client As Dictionary(Of DateTime, SmtpClient)

      ''' <summary>
      ''' File paths to attach to every later send. Nothing means no attachments; each path is
      ''' opened as an Attachment when the message is built.
      ''' </summary>
      Public Attachments As List(Of String)

      Public Enum SendStatus
         Sending = 1
         [Exception] = 2
         Successful = 3
         Cancelled = 4
      End Enum

      Private _IsSending As Boolean
      Private _MessageStates As Dictionary(Of DateTime, SendStatus)
      Private _Errors As Dictionary(Of DateTime, List(Of System.Exception))
      Private _Message As String
      Private _Topic As String
      Private _Receipient As String
      Private _LogIn As String
      Private _SenderEmail As String
      Private _LogInPW As String

      ''' <summary>
      ''' Every send key issued so far. Keys are never removed, so a new key can never reuse an old
      ''' one.
      ''' </summary>
      Private dates As List(Of Date)

      ''' <summary>
      ''' Only stores the mail fields; all the DateTime-keyed collections start empty.
      ''' </summary>
      Sub New(Message As String, Topic As String, Receipient As String, Sender As String, LogIn As String, LogInPW As String)
         Me.Message = Message
         Me.Topic = Topic
         Me.Receipient = Receipient
         SenderEmail = Sender
         Me.LogIn = LogIn
         Me.LogInPW = LogInPW
         _Errors = New Dictionary(Of DateTime, List(Of System.Exception))
         _MessageStates = New Dictionary(Of DateTime, SendStatus)
         Messages = New Dictionary(Of Date, MailMessage)
         Client = New Dictionary(Of DateTime, SmtpClient)
         dates = New List(Of Date)
      End Sub

      Public ReadOnly Property IsSending As Boolean
         Get
            Return _IsSending
         End Get
      End Property

      Public ReadOnly Property MessageStates As Dictionary(Of Date, SendStatus)
         Get
            Return _MessageStates
         End Get
      End Property
      Public ReadOnly Property Errors As Dictionary(Of Date, List(Of System.Exception))
         Get
            Return _Errors
         End Get
      End Property
      Public Property Message As String
         Get
            Return _Message
         End Get
         Set(value As String)
            _Message = value
         End Set
      End Property

      Public Property Topic As String
         Get
            Return _Topic
         End Get
         Set(value As String)
            _Topic = value
         End Set
      End Property

      Public Property Receipient As String
         Get
            Return _Receipient
         End Get
         Set(value As String)
            _Receipient = value
         End Set
      End Property

      Public Property LogIn As String
         Get
            Return _LogIn
         End Get
         Set(value As String)
            _LogIn = value
         End Set
      End Property

      Public Property SenderEmail As String
         Get
            Return _SenderEmail
         End Get
         Set(value As String)
            _SenderEmail = value
         End Set
      End Property

      Public Property LogInPW As String
         Get
            Return _LogInPW
         End Get
         Set(value As String)
            _LogInPW = value
         End Set
      End Property

      ''' <summary>
      ''' Adds the key on its first state and overwrites it afterwards, so each send has exactly one
      ''' current state.
      ''' </summary>
      Private Sub SetState(ident As DateTime, newstate As SendStatus)
         If _MessageStates.ContainsKey(ident) Then
            _MessageStates(ident) = newstate
         Else
            _MessageStates.Add(ident, newstate)
         End If
      End Sub

      ''' <summary>
      ''' Appends rather than replaces, so one send key can collect several exceptions.
      ''' </summary>
      Private Sub SetError(ident As DateTime, ex As System.Exception)
         If _Errors.ContainsKey(ident) Then
            _Errors(ident).Add(ex)
         Else
            _Errors.Add(ident, New List(Of System.Exception))
            _Errors(ident).Add(ex)
         End If
      End Sub

      ''' <summary>
      ''' Returns immediately with the send key; the outcome arrives later through SendCompleted.
      ''' </summary>
      Public Function SendGeneric(host As String, port As Integer, useSSL As Boolean, TimeOut As Integer) As DateTime
         Return SendMail(host, port, useSSL, TimeOut)
      End Function

      ''' <summary>
      ''' Fixed preset: port 587 with SSL enabled and a 10000 ms timeout.
      ''' </summary>
      Public Function SendWithGMail() As DateTime
         Return SendMail("smtp.gmail.com", 587, True, 10000)
      End Function

      Public Function SendWithGMX() As DateTime
         Return SendMail("mail.gmx.com", 587, True, 10000)
      End Function

      Private Function SendMail(host As String, port As Integer, ssl As Boolean, timeout As Integer) As DateTime
         ' DateTime.Now can return the same value for two quick calls. If the key is already
         ' taken, the loop sleeps 1 ms and reads the clock again until the key is unused.
         Dim DTmIDENT As DateTime = DateTime.Now
         While dates.Contains(DTmIDENT)
            System.Threading.Thread.Sleep(1)
            DTmIDENT = DateTime.Now
         End While
         dates.Add(DTmIDENT)
         ' Marked Sending before any setup, so a failure in the Try block below can overwrite it
         ' with Exception.
         SetState(DTmIDENT, SendStatus.Sending)
         UpdateIsSending()
         Dim smtp As SmtpClient
         Dim msg As MailMessage
         Try
            smtp = New SmtpClient(host, port)
            Client.Add(DTmIDENT, smtp)
            smtp.EnableSsl = ssl
            smtp.Credentials = New NetworkCredential(LogIn, LogInPW)
            smtp.Timeout = timeout
            If Type.GetType("Mono.Runtime") Is Nothing Then smtp.ServicePoint.MaxIdleTime = 1 ' Mono's SmtpClient has no ServicePoint (it throws) and keeps no idle connection

            ' The handler must be attached before SendAsync, or the completion would never update
            ' the state.
            AddHandler smtp.SendCompleted, AddressOf SendCompleted

            Dim address As MailAddress = New MailAddress(SenderEmail)
            Dim address2 As MailAddress = New MailAddress(Receipient)
            msg = New MailMessage(address, address2)
            Messages.Add(DTmIDENT, msg)
            msg.Subject = Topic
            msg.Body = Message
            If Attachments IsNot Nothing Then
               For Each file In Attachments
                  msg.Attachments.Add(New Attachment(file))
               Next
            End If
            ' The key is passed as the user state, so SendCompleted can map the completion back to
            ' this send's message, client and state.
            smtp.SendAsync(msg, DTmIDENT)
         Catch ex As Exception
            SetError(DTmIDENT, ex)
            SetState(DTmIDENT, SendStatus.Exception)
         End Try

         ' Recomputed after the catch as well, so a send that failed at once no longer counts as
         ' Sending.
         UpdateIsSending()
         Return DTmIDENT
      End Function

      ''' <summary>
      ''' Blocking variant that needs no instance. It returns Nothing on success and the send
      ''' exception otherwise. Errors from building the client, the addresses or the attachments
      ''' occur before the Try and propagate to the caller instead of being returned.
      ''' </summary>
      Public Shared Function SendMailSync(host As String, port As Integer, ssl As Boolean, timeout As Integer, LogIn As String, LoginPW As String, Message As String, Topic As String, Receipient As String, SenderMail As String, Attachments As List(Of String)) As Exception
         Dim smtp As SmtpClient
         Dim msg As MailMessage
         smtp = New SmtpClient(host, port)
         smtp.EnableSsl = ssl
         smtp.Credentials = New NetworkCredential(LogIn, LoginPW)
         smtp.Timeout = timeout
         If Type.GetType("Mono.Runtime") Is Nothing Then smtp.ServicePoint.MaxIdleTime = 1 ' Mono's SmtpClient has no ServicePoint (it throws) and keeps no idle connection
         Dim address As MailAddress = New MailAddress(SenderMail)
         Dim address2 As MailAddress = New MailAddress(Receipient)
         msg = New MailMessage(address, address2)
         msg.Subject = Topic
         msg.Body = Message
         If Attachments IsNot Nothing Then
            For Each file In Attachments
               msg.Attachments.Add(New Attachment(file))
            Next
         End If

         Try
            smtp.Send(msg)
            Return Nothing
         Catch ex As Exception
            Return ex
         Finally
            ' Attachments and the message are disposed whether or not Send succeeded, which
            ' releases the opened attachment files.
            For Each an In msg.Attachments
               an.Dispose()
            Next
            msg.Dispose()
         End Try
      End Function

      ''' <summary>
      ''' IsSending is True while at least one send key is still in the Sending state.
      ''' </summary>
      Private Sub UpdateIsSending()
         Dim IsSending As Boolean = False
         For Each k In MessageStates.Keys
            If MessageStates(k) = SendStatus.Sending Then
               IsSending = True
               Exit For
            End If
         Next
         _IsSending = IsSending
      End Sub

      ''' <summary>
      ''' Disposes the message and client for the key first, then records the outcome. An error
      ''' takes precedence over cancellation, and success is assumed only when neither is reported.
      ''' </summary>
      Private Sub SendCompleted(sender As Object, e As AsyncCompletedEventArgs)
         Dim ident As DateTime = CDate(e.UserState)
         Messages(ident).Dispose()
         Client(ident).Dispose()
         If Not IsNothing(e.Error) Then
            SetState(ident, SendStatus.Exception)
            SetError(ident, e.Error)
         ElseIf e.Cancelled Then
            SetState(ident, SendStatus.Cancelled)
         Else
            SetState(ident, SendStatus.Successful)
         End If
         UpdateIsSending()
      End Sub

   End Class

End Namespace
