' Shows plugin files in a checkbox tree grouped as new, changed and known, and lets the user
' switch each one on or off. Setup rebuilds the tree from a PluginListTrifecta and tags each file
' node with its KnownPlugin. Ticking a file node writes the tick back to that object's IsActive.
' After each build and each check change, UpdateImages picks every node's icon from the image list
' the constructor fills.
Imports quasaNia.GeneralTools
Imports System.Windows.Forms

Namespace PluginValidation
Public Class KnownPluginDisplay
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        Dim bmp As New Bitmap(16, 16)
        Using g = Graphics.FromImage(bmp)
            g.SmoothingMode = Drawing2D.SmoothingMode.HighSpeed
            g.DrawLine(Pens.Silver, 2, 8, 14, 8)
        End Using
        FixedTreeview1.ImageList = New ImageList
        FixedTreeview1.ImageList.Images.Add(bmp)
        ' Index 1 marks a checked plugin and index 2 an unchecked one; UpdateImages relies on this
        ' order.
        FixedTreeview1.ImageList.Images.Add(My.Resources.ApplySmall)
        FixedTreeview1.ImageList.Images.Add(My.Resources.Cancel)
    End Sub

    Public Sub HideWarning()
        LabelWithImage1.Visible = False
    End Sub

    Public Sub Setup(Plugins As PluginListTrifecta, ExpandKnown As Boolean)
        FixedTreeview1.Nodes.Clear()
        EnableDoubleBuffer(FixedTreeview1)
        FixedTreeview1.CheckBoxes = True
        ' Group nodes carry no Tag, so ticking one changes no plugin and does not pass the tick
        ' down.
        Dim unknownNode = FixedTreeview1.Nodes.Add("New plugin files")
        PopulateListNode(unknownNode, Plugins.Unknown)
        Dim changedNode = FixedTreeview1.Nodes.Add("Changed plugin files")
        PopulateListNode(changedNode, Plugins.Changed)
        Dim knownNode = FixedTreeview1.Nodes.Add("Known, unchanged plugin files")
        PopulateListNode(knownNode, Plugins.Known)

        If ExpandKnown Then
            knownNode.Expand()
        Else
            knownNode.Collapse()
        End If
        unknownNode.Expand()
        changedNode.Expand()

        UpdateImages()
    End Sub

    Private Sub FixedTreeview1_AfterCheck(sender As Object, e As TreeViewEventArgs) Handles FixedTreeview1.AfterCheck
        If e.Node IsNot Nothing AndAlso e.Node.Tag IsNot Nothing Then
            ' Only file nodes get a Tag, set in PopulateListNode, so the Tag here is that file's
            ' KnownPlugin.
            Dim plug As KnownPlugin = e.Node.Tag
            Dim checked As Boolean = e.Node.Checked
            plug.IsActive = checked
            ' Detail lines copy the tick; they have no Tag, so their own AfterCheck only refreshes
            ' images.
            For Each subnode As TreeNode In e.Node.Nodes
                subnode.Checked = checked
            Next
        End If

        UpdateImages()
    End Sub
    Private Function PopulateListNode(parentNode As TreeNode, Plugins As IList(Of KnownPlugin)) As TreeNode
        For Each plugin In Plugins
            Dim pnode As New TreeNode(IO.Path.GetFileName(plugin.Filename))
            Dim psubnodes = GetPluginSubNodes(plugin)
            For Each subnode In psubnodes
                pnode.Nodes.Add(subnode)
            Next
            pnode.Tag = plugin
            pnode.Checked = plugin.IsActive
            pnode.Collapse()
            parentNode.Nodes.Add(pnode)
        Next
        Return parentNode
    End Function

    Private Function GetPluginSubNodes(Plugin As KnownPlugin) As List(Of TreeNode)
        Return {
            New TreeNode("Full path: " & Plugin.Filename),
            New TreeNode("Hash: " & Plugin.Hash),
            New TreeNode("Creation date: " & Plugin.CreationDate.ToLocalTime().ToString),
            New TreeNode("Change date: " & Plugin.ChangeDate.ToLocalTime().ToString)
        }.ToList()
    End Function

    Private Sub UpdateImages()
        For Each node As TreeNode In FixedTreeview1.Nodes
            UpdateImages(node)
        Next
    End Sub
    ''' <summary>
    ''' Recurses through the whole subtree: a tagged node gets icon 1 or 2 from its check state, and
    ''' an untagged node gets icon 0.
    ''' </summary>
    Private Sub UpdateImages(Node As TreeNode)
        If Node.Tag IsNot Nothing Then

            If Node.Checked Then
                Node.ImageIndex = 1
                Node.SelectedImageIndex = 1
            Else
                Node.ImageIndex = 2
                Node.SelectedImageIndex = 2
            End If
        Else
            Node.ImageIndex = 0
            Node.SelectedImageIndex = 0
        End If

        For Each subnode As TreeNode In Node.Nodes
            UpdateImages(subnode)
        Next
    End Sub
End Class
End Namespace
