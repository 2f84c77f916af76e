' Lets the user override an axis title: a check box turns the override on and enables the title
' text box and the styled-text editor button. SetFrom loads the control from an axis and SetToAxis
' writes it back, and the control's height is held to the text box's.
Imports System.ComponentModel
Imports prilarix.Tools.Controls

Namespace UserInterface.Forms.AxisLayout
<Designer(GetType(FixedHeightDesigner))>
Friend Class AxisTitleControl

    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()


        ' The handler is not attached yet and the box may already be unchecked, so UpdateEnabled
        ' is called directly to disable the editing parts.
        EnableOverride = False
        UpdateEnabled()

        AddHandler cbTitle.CheckedChanged, AddressOf HandleCheckedChanged
        AddHandler btnEditTitle.Click, AddressOf HandleShowEditor
    End Sub

    Public Property EnableOverride As Boolean
        Get
            Return cbTitle.Checked
        End Get
        Set(value As Boolean)
            cbTitle.Checked = value
        End Set
    End Property

    Public Property Title As String
        Get
            Return tbTitle.Text
        End Get
        Set(value As String)
            tbTitle.Text = value
        End Set
    End Property

    Public Sub SetFrom(axis As Axis)
        EnableOverride = axis.DoOverrideTitle
        ' With the override off, the axis's own title is shown as the starting text.
        Title = If(axis.DoOverrideTitle, axis.OverrideTitle, axis.Title)
    End Sub

    Public Sub SetToAxis(axis As Axis)
        axis.DoOverrideTitle = EnableOverride
        ' OverrideTitle is written even when the override is off.
        axis.OverrideTitle = Title
    End Sub

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)

        ' Any requested height is replaced by the text box's preferred height, so only position
        ' and width can change.
        height = tbTitle.PreferredHeight
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

    Private Sub HandleShowEditor(sender As Object, e As EventArgs)
        Dim current = Title
        Using f As New frmEditStyledText
            f.DefinedText = current
            ' Only OK replaces the title; cancelling leaves the text as it was.
            If f.ShowDialog(Me) = DialogResult.OK Then
                Title = f.DefinedText
            End If
        End Using
    End Sub

    Private Sub HandleCheckedChanged(sender As Object, e As EventArgs)
        UpdateEnabled()
    End Sub

    Private Sub UpdateEnabled()
        tbTitle.Enabled = cbTitle.Checked
        btnEditTitle.Enabled = cbTitle.Checked
    End Sub
End Class
End Namespace
