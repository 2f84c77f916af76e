' Lets a user edit a remote job, its connection settings and any number of extra setting objects
' through one shared settings grid, which shows whichever object the last clicked link selects.
' The job, the connection and the AdditionalSettings dictionary are held as state. Fixed links
' show the job, the connection or one of the job's Evaluation, Report, Storage or Feedback parts.
' RefreshOptions rebuilds one link per AdditionalSettings entry, so callers fill the dictionary
' first and then call it. SetJob and SetConnection replace the held object and show it at once,
' and the links read the fields at click time, so they follow later replacements.
Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions

Namespace Tools

    Public Class LanteTixRemoteOptions

        Dim WorkingJob As Job
        Dim Connection As ConnectionSettings
        Public Property AdditionalSettings As Dictionary(Of String, Object)
        ''' <summary>
        ''' Links created by RefreshOptions, kept so the next refresh can take them off the panel
        ''' and dispose them; this stays Nothing until the first refresh.
        ''' </summary>
        Dim AddedLabels As List(Of LinkLabel)

        Public Function GetJob() As Job
            Return WorkingJob
        End Function

        Public Function GetConnection() As LanteTixRemoteOptions.ConnectionSettings
            Return Connection
        End Function

        Public Sub SetJob(ByVal Job As Job)
            WorkingJob = Job
            pgSettings.SelectedObject = WorkingJob
        End Sub

        Public Sub SetConnection(ByVal Connection As ConnectionSettings)
            Me.Connection = Connection
            pgSettings.SelectedObject = Me.Connection
        End Sub

        Public Sub RefreshOptions()
            If AddedLabels Is Nothing Then AddedLabels = New List(Of LinkLabel)
            ' Removes the links from the previous refresh so that repeated refreshes do not stack
            ' duplicate links on the panel.
            For Each l As LinkLabel In AddedLabels
                flpSettings.Controls.Remove(l)
                l.Dispose()
            Next
            ' Starting at 1 places the new links after the panel's first child, in dictionary
            ' order; for example, keys A and B go to positions 1 and 2.
            Dim index As Integer = 1
            ' With no additional settings (Nothing or empty) the grid keeps its current object.
            If AdditionalSettings Is Nothing OrElse AdditionalSettings.Count = 0 Then Exit Sub
            For Each s In AdditionalSettings.Keys
                Dim llTemp As New LinkLabel With
                    {
                        .Text = s,
                        .Margin = New Padding(10, 10, 10, 0),
                        .AutoSize = True
                    }
                ' The handler looks up the key when the link is clicked, so replacing the value
                ' stored for a key after the refresh shows the new object.
                AddHandler llTemp.Click, Sub(st, se)
                                             pgSettings.SelectedObject = AdditionalSettings(s)
                                         End Sub
                AddedLabels.Add(llTemp)
                flpSettings.Controls.Add(llTemp)
                flpSettings.Controls.SetChildIndex(llTemp, index)
                index += 1
            Next

            ' After a refresh, the grid shows the object of the first dictionary entry.
            pgSettings.SelectedObject = AdditionalSettings.Values(0)

        End Sub

        ''' <summary>
        ''' The grid starts on a fresh connection. AdditionalSettings starts empty, so
        ''' RefreshOptions adds no links until a caller fills it.
        ''' </summary>
        Public Sub New()

            InitializeComponent()
            AdditionalSettings = New Dictionary(Of String, Object)
            WorkingJob = New Job
            Connection = New ConnectionSettings
            pgSettings.SelectedObject = Connection

        End Sub
        Private Sub llGeneralJob_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llGeneralJob.LinkClicked
            pgSettings.SelectedObject = WorkingJob
        End Sub

        Private Sub llConnection_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llConnection.LinkClicked
            pgSettings.SelectedObject = Connection
        End Sub

        Private Sub llEvaluation_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llEvaluation.LinkClicked
            pgSettings.SelectedObject = WorkingJob.Evaluation
        End Sub

        Private Sub llReport_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llReport.LinkClicked
            pgSettings.SelectedObject = WorkingJob.Report
        End Sub

        Private Sub llStorage_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llStorage.LinkClicked
            pgSettings.SelectedObject = WorkingJob.Storage
        End Sub

        Private Sub llFeedback_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles llFeedback.LinkClicked
            pgSettings.SelectedObject = WorkingJob.Feedback
        End Sub

        ''' <summary>
        ''' ConnectionType picks which group applies: FTPConnection for FTP, or Address and
        ''' Identifier for WCF. The Category attributes group these in the grid, but nothing here
        ''' clears or checks the unused group.
        ''' </summary>
        Public Class ConnectionSettings
            Enum enumConnectionType
                ''' <summary>In this case, the Remote Server is connected to an FTP Server.</summary>
                FTP
                ''' <summary>In this case, the Remote Server connects to a WCF Node in the FileServer (or actually on the same server)</summary>
                WCF
            End Enum
            <System.ComponentModel.Category("General"), System.ComponentModel.Description("The way of connecting to the LanteTix Remote Server.")>
            Property ConnectionType As enumConnectionType = enumConnectionType.FTP
            <System.ComponentModel.Category("FTP Settings"), System.ComponentModel.Description("The contact information of the FTP Server to connect to.")>
            Property FTPConnection As FTPServerOptions = New FTPServerOptions
            <System.ComponentModel.Category("WCF"), System.ComponentModel.Description("The address of the LanteTix Remote Server (with the running WCF Node).")>
            Property Address As String
            <System.ComponentModel.Category("WCF"), System.ComponentModel.Description("The identifier of the WCF Node running on the server.")>
            Property Identifier As String
        End Class

    End Class


End Namespace
