''' <summary>
''' Tells the user that a licence is not available: the error code and the firm, product and
''' feature codes of the licence. It offers the buttons that fit the code (Retry/Cancel for 0,
''' OK/Cancel for 100008, else OK) and returns the pressed one as its DialogResult. It only
''' informs; it opens no licence.
''' </summary>
Public Class frmLicenseUnavailable
    Inherits Form

    Public Sub New(errorCode As Integer, firmCode As UInt32, productCode As UInt32, featureCode As UInt32)
        Text = "License unavailable"
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(420, 150)
        Icon = SystemIcons.Warning

        Dim lblMessage As New Label With {.Location = New Point(12, 12), .Size = New Size(396, 48), .Text = GetMessage(errorCode)}
        Dim lblCodes As New Label With {.Location = New Point(12, 66), .Size = New Size(396, 36),
            .Text = $"Error code: {errorCode}{vbNewLine}Firm code: {firmCode}   Product code: {productCode}   Feature code: {featureCode}"}
        Dim pnlButtons As New FlowLayoutPanel With {.Dock = DockStyle.Bottom, .Height = 40, .FlowDirection = FlowDirection.RightToLeft, .Padding = New Padding(6)}
        Controls.AddRange({lblMessage, lblCodes, pnlButtons})

        Dim results As DialogResult()
        Select Case errorCode
            Case 0 : results = {DialogResult.Retry, DialogResult.Cancel}
            Case 100008 : results = {DialogResult.OK, DialogResult.Cancel}
            Case Else : results = {DialogResult.OK}
        End Select
        For Each result In results.Reverse()
            Dim btn As New Button With {.Text = result.ToString(), .DialogResult = result, .Name = "btn" & result.ToString()}
            pnlButtons.Controls.Add(btn)
            If result = DialogResult.Cancel Then CancelButton = btn Else AcceptButton = btn
        Next
    End Sub

    ''' <summary>The codes named in UserMessage.GetButtons; any other code gets the plain message.</summary>
    Private Shared Function GetMessage(errorCode As Integer) As String
        Select Case errorCode
            Case 0 : Return "The license is not available at the moment. Connect the dongle or free a license, then click Retry."
            Case 100000 : Return "The product code was not found in any license container."
            Case 100001 : Return "The license grant is not available."
            Case 100002 : Return "The license check was refused: too many checks in a short time."
            Case 100006 : Return "The license is blocked."
            Case 100007 : Return "The license activation does not fit this computer."
            Case 100008 : Return "The license update failed. Click OK to go on or Cancel to stop."
            Case Else : Return "The license is not available."
        End Select
    End Function
End Class
