' Shows a checkable tree of library models, grouped by their Group value under a single root node,
' and lets the user confirm with OK or Cancel. ListModels builds the tree and records the group
' nodes. The check handler copies a group's state to its models. GetSelectedModels reads the
' checked model nodes back through the recorded groups, so ListModels must run before the other
' two.
Imports quasaNia.GeneralTools

Namespace EISModels.Controls.ModelLibrary
Public Class SelectModel
    Private ReadOnly groupNodes As New List(Of TreeNode)
    Public Sub New(parentForm As Form)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If parentForm IsNot Nothing Then
            Me.BackColor = parentForm.BackColor
            Me.ForeColor = parentForm.ForeColor
            Me.Icon = parentForm.Icon
        End If

    End Sub

    ''' <summary>
    ''' Groups appear in first-seen order. Only model nodes carry a Tag, which is how the check
    ''' handler tells groups from models.
    ''' </summary>
    Public Sub ListModels(allModels As IList(Of LibraryModel))
        tvModels.Nodes.Clear()
        groupNodes.Clear()

        Dim rootNode = tvModels.Nodes.Add("Model Library")
        Dim groupnodes_dict As New Dictionary(Of String, TreeNode)
        For Each item In allModels
            If groupnodes_dict.ContainsKey(item.Group) = False Then
                Dim gnode = rootNode.Nodes.Add(item.Group)
                groupNodes.Add(gnode)
                groupnodes_dict.Add(item.Group, gnode)
            End If

            groupnodes_dict(item.Group).Nodes.Add(item.Model).Tag = item
        Next
        ' Removing the handler before adding it keeps exactly one subscription, however often the
        ' list is rebuilt.
        RemoveHandler tvModels.AfterCheck, AddressOf tvModels_AfterCheck
        AddHandler tvModels.AfterCheck, AddressOf tvModels_AfterCheck
    End Sub

    Private Sub tvModels_AfterCheck(sender As Object, e As TreeViewEventArgs)
        ' The handler is detached while children are set so their check events do not re-enter it;
        ' as a result, checking the root sets only the group nodes.
        RemoveHandler tvModels.AfterCheck, AddressOf tvModels_AfterCheck

        Dim node = e.Node
        If node.Tag Is Nothing Then
            For Each item As TreeNode In node.Nodes
                item.Checked = node.Checked
            Next
        End If

        AddHandler tvModels.AfterCheck, AddressOf tvModels_AfterCheck
    End Sub

    Public Function GetSelectedModels() As List(Of LibraryModel)
        Dim result As New List(Of LibraryModel)
        ' Only model nodes under recorded groups are read, so the root's own check state never
        ' counts; results come in group order, then list order.
        For Each groupnode In groupNodes
            For Each item As TreeNode In groupnode.Nodes
                If item.Checked Then
                    Dim amodel = CType(item.Tag, LibraryModel)
                    result.Add(amodel)
                End If
            Next
        Next
        Return result
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
End Namespace
