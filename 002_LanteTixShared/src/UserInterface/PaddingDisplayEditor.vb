' Shows a Padding as text and lets the user change it in a borderless popup form that hosts a
' PaddingEditor. Clicking the button opens at most one popup, placed near the button. When the
' popup loses activation, its editor's value is read back and assigned through Value, and then the
' popup is disposed. The activeDropdown field is the shared state: it blocks a second popup and
' hands the editor to the close handler.
Imports System.ComponentModel
Imports LanteTix_Shared.UserInterface
Namespace UserInterface
Public Class PaddingDisplayEditor

    Public Sub New()
        InitializeComponent()
        ' The field is set directly, so construction never raises ValueChanged.
        currentValue = New Padding(20)
        UpdateDisplayText()
    End Sub

    Private currentValue As Padding

    Public Event ValueChanged As EventHandler

    Public Property Value As Padding
        Get
            Return currentValue
        End Get
        Set(ByVal value As Padding)
            ' Assigning an equal Padding does nothing, so ValueChanged fires only on a real
            ' change.
            If value <> currentValue Then
                currentValue = value
                UpdateDisplayText()
                OnValueChanged(EventArgs.Empty)
            End If
        End Set
    End Property

    Protected Overridable Sub OnValueChanged(e As EventArgs)
        RaiseEvent ValueChanged(Me, e)
    End Sub

    Private activeDropdown As DropdownForm
    Private Sub BtnSet_Click(sender As Object, e As EventArgs) Handles BtnSet.Click
        ' A click while a popup is open is ignored.
        If activeDropdown IsNot Nothing Then Return
        Dim form As DropdownForm = GetNewDropdownForm()
        ' The point (5, 5) in the button's own coordinates is turned into screen coordinates,
        ' because the popup uses manual positioning.
        Dim pnt As Point = DirectCast(sender, Button).PointToScreen(New Point(5, 5))
        form.SetDesktopLocation(pnt.X, pnt.Y)
        activeDropdown = form
        form.Show()
        form.Activate()
        ' The popup closes itself through Deactivate, so it closes as soon as focus moves
        ' elsewhere, including by a click outside it.
        AddHandler form.Deactivate, AddressOf HandleDropdownClose
    End Sub

    Private Sub UpdateDisplayText()
        Dim l As Integer = currentValue.Left
        Dim r As Integer = currentValue.Right
        Dim t As Integer = currentValue.Top
        Dim b As Integer = currentValue.Bottom
        LblCurrentValue.Text = $"{l}, {t}, {r}, {b}"
    End Sub

    Private Sub HandleDropdownClose(sender As Object, e As EventArgs)
        ' Goes through Value rather than the field, so the label refreshes and ValueChanged fires
        ' only when the edited value differs.
        Dim newval As Padding? = GetDropdownValue()
        If newval.HasValue Then Value = newval.Value
        activeDropdown?.Dispose()
        ' Clearing the field lets the next button click open a new popup.
        activeDropdown = Nothing
    End Sub

    Private Function GetDropdownValue() As Padding?
        Dim act As DropdownForm = activeDropdown
        If act IsNot Nothing Then
            ' Each spinner is settled before its value is read.
            act.Editor.ValidateValue()
            Return act.Editor.Value
        End If
        Return Nothing
    End Function

    Private Function GetNewDropdownForm() As DropdownForm
        Return New DropdownForm(currentValue)
    End Function

    Private Class DropdownForm
        Inherits Form
        Private feditor As PaddingEditor
        Public Sub New(value As Padding)
            FormBorderStyle = Windows.Forms.FormBorderStyle.None
            ClientSize = New Size(200, 100)
            StartPosition = FormStartPosition.Manual
            Dim pan As New Panel With {
                .BorderStyle = BorderStyle.Fixed3D,
                .Dock = DockStyle.Fill,
                .Padding = New Padding(3)
            }
            feditor = New PaddingEditor With {
                .Value = value,
                .Dock = DockStyle.Fill
            }
            pan.Controls.Add(feditor)
            Controls.Add(pan)
        End Sub
        Public ReadOnly Property Editor As PaddingEditor
            Get
                Return feditor
            End Get
        End Property
    End Class

End Class
End Namespace
