Imports LanteTix_SDK.LanteTixRemote.LanteTixRemoteJobDefinitions
Imports LanteTix_SDK.Tools
Imports Xunit

Public Class OptionsControlTests

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub RemoteOptions_ShowAndReturnJobConnectionAndAdditionalSettings()
        Using options As New LanteTixRemoteOptions, form As New Form
            form.Controls.Add(options)
            form.Show()
            Dim grid = Find(Of PropertyGrid)(options, "pgSettings")
            Dim job As New Job With {.Datasource = "A"}
            options.SetJob(job)
            Assert.Same(job, options.GetJob())
            Assert.Same(job, grid.SelectedObject)
            Dim conn As New LanteTixRemoteOptions.ConnectionSettings With {.Address = "host"}
            options.SetConnection(conn)
            Assert.Same(conn, options.GetConnection())
            Assert.Same(conn, grid.SelectedObject)

            ' No additional settings (empty or Nothing) leaves the grid as it is.
            options.RefreshOptions()
            options.AdditionalSettings = Nothing
            options.RefreshOptions()
            Assert.Same(conn, grid.SelectedObject)

            Dim extra As New Object
            options.AdditionalSettings = New Dictionary(Of String, Object) From {{"Watcher", extra}}
            options.RefreshOptions()
            options.RefreshOptions()
            Assert.Same(extra, grid.SelectedObject)
            Assert.Equal(1, Find(Of FlowLayoutPanel)(options, "flpSettings").Controls.OfType(Of LinkLabel).Count(Function(l) l.Text = "Watcher"))
        End Using
    End Sub

    <Fact>
    Public Sub FtpServerInput_ReturnsWhatWasEntered()
        Using input As New FTPServerInputControl
            Find(Of TextBox)(input, "tbServer").Text = "files.example"
            Find(Of TextBox)(input, "tbUsername").Text = "u"
            Find(Of TextBox)(input, "tbPassword").Text = "p"
            Find(Of CheckBox)(input, "cbUseSSL").Checked = False
            Dim o = input.FTPServerInfos
            Assert.Equal({"ftp://files.example/", "u", "p"}, {o.Server, o.Username, o.Password})
            Assert.False(o.UseSSL)
            Assert.True(o.UsePassiveMode AndAlso o.KeepAlive)
            input.Server = "other"
            Assert.Equal("ftp://files.example/", o.Server)
        End Using
    End Sub

End Class
