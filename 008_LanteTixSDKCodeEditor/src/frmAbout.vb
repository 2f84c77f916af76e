Imports System.ComponentModel
Imports LanteTix_Shared.UserInterface

Friend Class frmAbout

    Public Sub New()
        InitializeComponent()
        ' Appforms.frmMain must be set before this form is constructed.
        Me.Icon = Appforms.frmMain.Icon
        ' The label's design-time text carries a "{year}" placeholder, which is filled with the
        ' current year.
        Me.LblCopyright.Text = Me.LblCopyright.Text.Replace("{year}", DateTime.Now.Year.ToString())
        Me.LblVersion.Text = String.Join(".", Split(Application.ProductVersion, ".").Take(3)) & " Build " & Split(Application.ProductVersion, ".").Last()
        cmsLicenses = New LicenseContextMenu
        ' The designer's Dispose disposes components, so adding the menu here ends its lifetime
        ' with the form's.
        If components Is Nothing Then
            components = New System.ComponentModel.Container
        End If
        components.Add(cmsLicenses)
    End Sub

    Private ReadOnly cmsLicenses As LicenseContextMenu
    Private Sub BtnLicenses_Click(sender As Object, e As EventArgs) Handles BtnLicenses.Click
        ' Subtracts the form's location from the cursor's screen position, minus small fixed
        ' offsets, to get the point where the menu opens.
        Dim X As Integer = MousePosition.X - Me.Location.X - 5
        Dim Y As Integer = MousePosition.Y - Me.Location.Y - (23)
        Dim Loc As New Point(X, Y)
        cmsLicenses.Show(Me, Loc)
    End Sub

    Private Sub LblBrilatoLink_LinkClicked(sender As Object, e As LinkLabelLinkClickedEventArgs) Handles LblBrilatoLink.LinkClicked
        ' Any failure to open the link is caught and ignored, so clicking it never raises an
        ' error.
        Try
            Process.Start("https://www.labvendor.example/")
        Catch ex As Exception

        End Try


    End Sub
End Class
