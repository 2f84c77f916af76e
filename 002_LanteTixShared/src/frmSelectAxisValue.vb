' Lets the user pick one axis-value plug-in from a grid and choose whether the axis is
' logarithmic. ShowDialog fills the binding list from the provider and moves the current row to
' the active plug-in. It then applies the caller's log flag and shows the form modally. Changing
' the current row can reset the checkbox from the plug-in's default, and each checkbox change
' reruns UpdateError. Callers read SelectedTool and IsLogarithmic after the dialog closes.
Imports System.ComponentModel
Imports quasaNia
Imports LanteTix_SDK.Plugins
Imports LanteTix_Shared.LanteTixUI

Public Class frmSelectAxisValue
    Inherits RxBaseForm3

    Private WithEvents bds As GeneralTools.SafeBindingsource

    Private list As BindingList(Of LanteTixPlugin_AxisValue)

    Private _IsLogarithmic As Boolean

    Public ReadOnly Property SelectedTool As LanteTixPlugin_AxisValue
        Get
            ' Returns Nothing when the list is empty or no row is current, so callers must check
            ' before use.
            If bds Is Nothing OrElse bds.Current Is Nothing Then Return Nothing
            Return CType(bds.Current, LanteTixPlugin_AxisValue)
        End Get
    End Property

    Public Property IsLogarithmic As Boolean
        Get
            Return cbLogarithmic.Checked
        End Get
        Set(value As Boolean)
            cbLogarithmic.Checked = value

            ' UpdateError also runs from CheckedChanged, so it may run twice; it only sets state,
            ' so repeating it does no harm.
            UpdateError()
        End Set
    End Property

    'Handling Error
    Private Sub UpdateError()
        If IsLogarithmic = True Then
            Label1.Visible = True
            ' When the caution label shows, the checkbox keeps a small bottom margin and the label
            ' fills the space below it.
            cbLogarithmic.Margin = New Padding(3, 5, 3, 0)
            ErrorProvider1.SetError(Label1, "Caution")

        Else
            Label1.Visible = False
            ' The hidden label's height becomes bottom margin, so the layout keeps the same height
            ' whether the caution is shown or not.
            cbLogarithmic.Margin = New Padding(3, 5, 3, Label1.Height)
            ErrorProvider1.SetError(Label1, Nothing)
        End If
    End Sub


    Public Sub New()
        ''' This call is required by the designer
        InitializeComponent()
        ''' Add any initialization after the InitializeComponent() call.
        Initialize()
    End Sub

    Private Sub Initialize()
        dgvAvailableValues.AutoGenerateColumns = False
        ' The subclass makes the grid see the base-class columns for every plug-in type.
        bds = New AxisValueBindingSource
        list = New BindingList(Of LanteTixPlugin_AxisValue)
        bds.DataSource = list
        dgvAvailableValues.DataSource = bds
    End Sub

    Public Shadows Function ShowDialog(parent As IWin32Window, SourceProvider As Tools.ToolProvider(Of LanteTixPlugin_AxisValue), ActiveTool As LanteTixPlugin_AxisValue, IsLog As Boolean) As DialogResult
        LoadTools(SourceProvider, ActiveTool)
        ' This runs after LoadTools, so the caller's flag overrides any default that
        ' CurrentChanged applied while the list was loading.
        Me.IsLogarithmic = IsLog
        If TypeOf parent Is Form Then
            With CType(parent, Form)
                Me.Icon = .Icon
                Me.ForeColor = .ForeColor
                Me.BackColor = .BackColor
            End With
            Me.ShowInTaskbar = False
        End If
        Return MyBase.ShowDialog(parent)
    End Function

    Private Sub LoadTools(ByVal Provider As Tools.ToolProvider(Of LanteTixPlugin_AxisValue), ActiveTool As LanteTixPlugin_AxisValue)
        ' Initialize runs again if the fields are unset, so LoadTools always has a list and
        ' binding source to fill.
        If bds Is Nothing OrElse list Is Nothing Then
            Initialize()
        End If
        list.Clear()
        Dim selectIndex As Integer = 0
        Dim selectPosition As Integer = -1
        For Each o As LanteTixPlugin_AxisValue In Provider.AvailableTools
            list.Add(o)
            ' Matching is by Name, and a later match overwrites an earlier one. For example, with
            ' names A, B, A and active A, the position becomes 2.
            If o.Name = ActiveTool.Name Then
                selectPosition = selectIndex
            End If
            selectIndex += 1
        Next
        dgvAvailableValues.ClearSelection()
        ' With no match, Position is left as the binding source set it while items were added.
        If selectPosition > -1 Then
            bds.Position = selectPosition
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        ' The owner is activated before closing so that focus returns to it.
        If Me.Owner IsNot Nothing Then Me.Owner.Activate()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        If Me.Owner IsNot Nothing Then Me.Owner.Activate()
        Me.Close()
    End Sub

    Private Sub bds_CurrentChanged(sender As Object, e As EventArgs) Handles bds.CurrentChanged
        Dim selectedToolIsLog As LanteTixPlugin_AxisValue = Me.SelectedTool
        If selectedToolIsLog Is Nothing Then Return
        ' Only Checked or Unchecked force the flag; Indeterminate keeps the checkbox as the user
        ' left it.
        If selectedToolIsLog.IsLogarithmicByDefault = CheckState.Checked Then
            Me.IsLogarithmic = True
        ElseIf selectedToolIsLog.IsLogarithmicByDefault = CheckState.Unchecked Then
            Me.IsLogarithmic = False
        End If
    End Sub

    Private Sub tmrRemoveError_Tick(sender As Object, e As EventArgs) Handles tmrRemoveError.Tick
        ErrorProvider1.SetError(cbLogarithmic, Nothing)
        ' Stopping inside the handler makes the timer fire once for each Start.
        tmrRemoveError.Stop()
    End Sub

    Private Sub cbLogarithmic_CheckedChanged(sender As Object, e As EventArgs) Handles cbLogarithmic.CheckedChanged
        UpdateError()
    End Sub

    Private Sub frmSelectAxisValue_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' The icon sits left of the checkbox, 10 pixels away, for any error set on that control.
        ErrorProvider1.SetIconAlignment(cbLogarithmic, ErrorIconAlignment.MiddleLeft)
        ErrorProvider1.SetIconPadding(cbLogarithmic, 10)
    End Sub

    ' The plug-ins are of different classes; the grid reads them all through the base class's properties
    ' (Mono would take those of the first item's own class).
    Private Class AxisValueBindingSource
        Inherits GeneralTools.SafeBindingsource
        Public Overrides Function GetItemProperties(listAccessors As PropertyDescriptor()) As PropertyDescriptorCollection
            ' The listAccessors argument is ignored, and only browsable base-class properties are
            ' returned.
            Return TypeDescriptor.GetProperties(GetType(LanteTixPlugin_AxisValue), {New BrowsableAttribute(True)})
        End Function
    End Class
End Class
