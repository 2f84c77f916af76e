' Shows a help window for graph types: a list box bound to the graph names from
' GraphNameCollection and, for the selected graph, its description, notes and a tree of the Y1 and
' Y2 series styles from PlotDescription. Selecting a graph runs DisplayGraph, which fills the
' labels, text boxes and tree through DisplayDescription. Selecting a tree node shows the series
' text kept in that node's Tag.
Imports System.ComponentModel
Imports LanteTix_Shared.GraphStylesv2

Namespace GraphStylesv2.HelpDefinitions
Public Class GraphHelpDisplay

    Private ReadOnly bds As BindingSource
    Private ReadOnly graphNames As BindingList(Of GraphName)

    Public Sub New()
        Me.InitializeComponent()
        ' The BindingSource is created with this container so that it is disposed along with the
        ' form.
        If components Is Nothing Then
            components = New Container()
        End If
        bds = New BindingSource(components)
        ' Names are copied into a BindingList, so the list box is bound through the BindingSource
        ' to a list that raises change notifications.
        graphNames = New BindingList(Of GraphName)
        Dim collection = GraphNameCollection.GetCollection()
        For Each gn In collection
            graphNames.Add(gn)
        Next
        bds.DataSource = graphNames
        Me.LbAvailableGraphs.DisplayMember = "DisplayName"
        Me.LbAvailableGraphs.DataSource = bds

        ' The title is fixed at 16 points, and the style info label shrinks to three quarters of
        ' its size, e.g. 8.25 becomes about 6.19.
        Me.LblGraphName.Font = New Font(Me.LblGraphName.Font.FontFamily, 16, FontStyle.Regular)
        Me.LblStyleInfo.Font = New Font(Me.LblStyleInfo.Font.FontFamily, Me.LblStyleInfo.Font.Size * 0.75F, FontStyle.Regular)
        ' Handlers are attached only after binding is done, and the explicit call below shows the
        ' first graph.
        AddHandler Me.TvAvailableStyles.AfterSelect, AddressOf Me.HandleTreeSelectionChanged
        AddHandler Me.LbAvailableGraphs.SelectedIndexChanged, AddressOf HandleGraphSelectionChanged
        Me.DisplayGraph(collection.First())
    End Sub

    Private ReadOnly Property SelectedGraph As GraphName
        Get
            ' Returns Nothing when the list has no selection, which DisplayGraph turns into the
            ' placeholder view.
            If Me.LbAvailableGraphs.SelectedItem IsNot Nothing Then
                Return DirectCast(Me.LbAvailableGraphs.SelectedItem, GraphName)
            End If
            Return Nothing
        End Get
    End Property


    Private Sub DisplayDescription(name As GraphName, description As PlotDescription)
        Me.LblGraphName.Text = name.Displayname
        ' The text is the graph's description, then a blank line, "Notes:" and the notes, but only
        ' when notes exist.
        Dim txt = name.Description
        If String.IsNullOrEmpty(description.Notes) = False Then
            txt &= vbNewLine
            txt &= vbNewLine
            txt &= "Notes:"
            txt &= vbNewLine
            txt &= description.Notes
        End If
        Me.TbDescription.Text = txt
        Me.TbStyleDescription.Text = $"<no further description>"
        ' The tree is always cleared, so a graph whose description is not defined shows an empty
        ' tree.
        Me.TvAvailableStyles.Nodes.Clear()

        If description.IsDefined Then
            Dim n1 = Me.TvAvailableStyles.Nodes.Add("Y1 Series")
            If description.Y1Series.Count > 0 Then
                Dim i = 1
                For Each serieSdesc In description.Y1Series
                    ' Series are numbered from 1 and marked with "*" when they carry their own
                    ' description, e.g. "#1: Temp*". The Tag keeps the SeriesDescription for the
                    ' tree handler.
                    Dim desc = $"#{i}: {serieSdesc.Text}"
                    If String.IsNullOrEmpty(serieSdesc.Description) = False Then
                        desc &= "*"
                    End If
                    Dim treeNode = n1.Nodes.Add(desc)
                    treeNode.Tag = serieSdesc
                    i += 1
                Next
                If description.Y1Series.IsRepeating Then
                    ' This note and the placeholder nodes carry no Tag, so selecting them shows
                    ' the default text.
                    n1.Nodes.Add("<styles repeat for multiple (sets of) series>")
                End If
            Else
                n1.Nodes.Add($"<no series are plotted on this axis>")
            End If
            Dim n2 = Me.TvAvailableStyles.Nodes.Add("Y2 Series")
            If description.Y2Series.Count > 0 Then
                Dim i = 1
                For Each serieSdesc In description.Y2Series
                    Dim desc = $"#{i}: {serieSdesc.Text}"
                    If String.IsNullOrEmpty(serieSdesc.Description) = False Then
                        desc &= "*"
                    End If
                    Dim treeNode = n2.Nodes.Add(desc)
                    treeNode.Tag = serieSdesc
                    i += 1
                Next
                If description.Y2Series.IsRepeating Then
                    n2.Nodes.Add("<styles repeat for multiple (sets of) series>")
                End If
            Else
                n2.Nodes.Add($"<no series are plotted on this axis>")
            End If
            Me.TvAvailableStyles.ExpandAll()
        End If
    End Sub

    Private Sub DisplayGraph(graphName As GraphName)
        If graphName IsNot Nothing Then
            ' The description is looked up by the graph's Key, not by its display name.
            Dim description = PlotDescription.GetDescription(graphName.Key)
            Me.DisplayDescription(graphName, description)
        Else
            Me.LblGraphName.Text = "<please select>"
            Me.TbDescription.Text = String.Empty
            Me.TvAvailableStyles.Nodes.Clear()
            Me.TbStyleDescription.Text = String.Empty
        End If
    End Sub

    Private Sub DisplaySeriesDescription(desc As SeriesDescription)
        ' Both Nothing and an empty description fall back to the default text.
        If desc IsNot Nothing AndAlso String.IsNullOrEmpty(desc.Description) = False Then
            Me.TbStyleDescription.Text = desc.Description
        Else
            Me.TbStyleDescription.Text = $"<no further description>"
        End If
    End Sub

    Private Sub HandleTreeSelectionChanged(sender As Object, e As TreeViewEventArgs)
        If e.Node Is Nothing OrElse e.Node.Tag Is Nothing Then
            Me.DisplaySeriesDescription(Nothing)
        End If
        ' Nodes without a Tag, such as the axis roots, cast to Nothing and so show the default
        ' text.
        Dim ssd = DirectCast(e.Node.Tag, SeriesDescription)
        Me.DisplaySeriesDescription(ssd)
    End Sub


    Private Sub HandleGraphSelectionChanged(sender As Object, e As EventArgs)
        Dim graphName = Me.SelectedGraph
        Me.DisplayGraph(graphName)
    End Sub

End Class
End Namespace
