' Shows library models as a checkable tree: a "Model Library" root over one node per distinct
' Group, with each model node holding its LibraryModel in Tag. ListModels builds the tree and
' fills groupNodes, and GetSelectedModels later walks those nodes to collect the checked models,
' so ListModels must run first. The OK and Cancel buttons only set DialogResult and close the
' form.
Imports System.Windows.Forms

Namespace EquivalentCircuitv2.ModelLibrary
Public Class SelectModel

    Private ReadOnly groupNodes As List(Of TreeNode)

    Public Sub New(ByVal parentForm As Form)
        InitializeComponent()

        groupNodes = New List(Of TreeNode)
        ' Without a parent form, the designer's colours and icon stay in place.
        If Not parentForm Is Nothing Then
            Me.BackColor = parentForm.BackColor
            Me.ForeColor = parentForm.ForeColor
            Me.Icon = parentForm.Icon
        End If
    End Sub

    Public Sub ListModels(ByVal allModels As IList(Of LibraryModel))
        Me.tvModels.Nodes.Clear()
        Me.groupNodes.Clear()

        Dim baseNode = Me.tvModels.Nodes.Add("Model Library")
        Dim groupDictionary As New Dictionary(Of String, TreeNode)

        For Each myModel In allModels
            ' Models that share a Group go under one node, and groups appear in the order they are
            ' first seen.
            If Not groupDictionary.ContainsKey(myModel.Group) Then
                Dim groupNode = baseNode.Nodes.Add(myModel.Group)
                Me.groupNodes.Add(groupNode)
                groupDictionary.Add(myModel.Group, groupNode)
            End If
            Dim modelNode = groupDictionary(myModel.Group).Nodes.Add(myModel.Model)
            modelNode.Tag = myModel
        Next

        ' Removing the handler before adding it leaves only one subscription when ListModels is
        ' called again.
        RemoveHandler Me.tvModels.AfterCheck, AddressOf Me.tvModels_AfterCheck
        AddHandler Me.tvModels.AfterCheck, AddressOf Me.tvModels_AfterCheck
    End Sub

    Private Sub tvModels_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs)
        ' The handler is detached during the cascade, so child changes do not re-enter it.
        ' Checking the root therefore sets only the group nodes, not their models.
        RemoveHandler Me.tvModels.AfterCheck, AddressOf Me.tvModels_AfterCheck

        Dim modifiedNode As TreeNode = e.Node
        If modifiedNode.Tag Is Nothing Then
            For Each pNode As TreeNode In modifiedNode.Nodes
                pNode.Checked = modifiedNode.Checked
            Next
        End If
        AddHandler Me.tvModels.AfterCheck, AddressOf Me.tvModels_AfterCheck

    End Sub

    Public Function GetSelectedModels() As List(Of LibraryModel)
        Dim subModels As New List(Of LibraryModel)
        ' Only model nodes under a group are collected; the check state of the root and group
        ' nodes themselves is ignored.
        For Each myGroup As TreeNode In Me.groupNodes
            For Each subGroup As TreeNode In myGroup.Nodes
                If subGroup.Checked Then
                    Dim modelItem As LibraryModel = CType(subGroup.Tag, LibraryModel)
                    subModels.Add(modelItem)
                End If
            Next
        Next
        Return subModels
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
