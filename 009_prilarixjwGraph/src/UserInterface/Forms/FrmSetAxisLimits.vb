' Dialog that edits the limits of a graph control's X, primary Y and secondary Y axes through
' three limit editors. SetFrom and ApplyTo each scan the series to find which Y axes carry data. A
' Y axis with no series gets a disabled editor on load and is left untouched on apply. The OK and
' Cancel buttons only set DialogResult and close, so nothing reaches the graph until ApplyTo runs.
Namespace UserInterface.Forms
Public Class FrmSetAxisLimits
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub
    Public Sub SetFrom(c As jwGraphControl)
        Dim bY1Exists As Boolean = False
        Dim bY2Exists As Boolean = False
        ' If no series exists at all, both Y editors end up disabled and only the X limits can be
        ' edited.
        For Each s As Series In c.Series
            If s.YAxisType = Axis.enumAxisLocation.Primary Then
                bY1Exists = True
            End If
            If s.YAxisType = Axis.enumAxisLocation.Secondary Then
                bY2Exists = True
            End If
        Next
        ' All three editors are loaded even for unused axes, so a disabled editor still shows the
        ' axis's current limits.
        LimitsX.SetFrom(c.XAxis)
        LimitsY1.SetFrom(c.Y1Axis)
        LimitsY2.SetFrom(c.Y2Axis)
        LimitsY1.Enabled = bY1Exists
        LimitsY2.Enabled = bY2Exists
    End Sub
    Public Sub ApplyTo(c As jwGraphControl)
        Dim bY1Exists As Boolean = False
        Dim bY2Exists As Boolean = False
        For Each s As Series In c.Series
            If s.YAxisType = Axis.enumAxisLocation.Primary Then
                bY1Exists = True
            End If
            If s.YAxisType = Axis.enumAxisLocation.Secondary Then
                bY2Exists = True
            End If
        Next
        LimitsX.ApplyTo(c.XAxis)
        ' Skipping unused Y axes keeps their limits unchanged, whatever values their disabled
        ' editors hold.
        If bY1Exists Then LimitsY1.ApplyTo(c.Y1Axis)
        If bY2Exists Then LimitsY2.ApplyTo(c.Y2Axis)


    End Sub

    Private Sub BtnOK_Click(sender As Object, e As EventArgs) Handles BtnOK.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
