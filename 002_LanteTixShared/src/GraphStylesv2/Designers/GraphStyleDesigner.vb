' Edits a graph style definition made up of a list of plot styles plus a list of plot assignments.
' SetCurrentStyle copies the given definition into private collections, duplicating each element,
' and the grid shows those collections through a BindingSource. The buttons, the grid's edit cells
' and the spread menu items change those collections in place and stamp changeTime.
' GetCurrentStyle then builds a new definition from the text boxes, the collections and the stored
' base style. SelectedStyle must be set before it is read, because baseStyle is only assigned
' there, and AcceptFactory supplies the factory that every edit dialog call passes on.
Namespace GraphStylesv2.Designers
Public Class GraphStyleDesigner : Implements IGraphStyleDesigner
    'The underlying collection that serves as a datasource
    Private ReadOnly plotstyles As PlotStyleCollection
    ''' <summary>
    ''' Links plot keys to plot style identifiers; HandleCellFormatting matches a StyleKey against
    ''' each row's Identifier, so renaming a style changes which assignments it shows.
    ''' </summary>
    Private ReadOnly assignments As PlotAssignmentCollection

    'The control factory needed to create plot style designers
    Private factory As GraphStyleControlFactory
    Private areaStyle As GraphAreaStyle
    ''' <summary>
    ''' Written into ChangedOn by GetCurrentStyle; SetCurrentStyle loads it from the style, and each
    ''' detected edit resets it to the current UTC time.
    ''' </summary>
    Private changeTime As Date
    ''' <summary>
    ''' Copy of the last assigned definition; it supplies CreatedOn, UniqueID and IsPremade, which
    ''' this designer has no controls for.
    ''' </summary>
    Private baseStyle As GraphStyleDefinition

    ''' <summary>
    ''' BindingSource used to bind the list to the designer
    ''' </summary>
    Private ReadOnly bds As BindingSource

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' The toolbar icons scale with the screen DPI, e.g. a scale of 1.5 gives 48 by 48 pixel
        ' images.
        Dim scaleF As Single = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)
        ToolStrip1.ImageScalingSize = New Size(32 * scaleF, 32 * scaleF)

        areaStyle = New GraphAreaStyle
        plotstyles = New PlotStyleCollection
        assignments = New PlotAssignmentCollection

        'Set the DGV to manual, as the assigned plots are determined dynamically
        DgvPlotStyles.AutoGenerateColumns = False

        'We can only select a full row
        DgvPlotStyles.SelectionMode = DataGridViewSelectionMode.FullRowSelect
        ' With single selection, GetSelectedStyle can take the first selected row as the only one.
        DgvPlotStyles.MultiSelect = False

        'Add the columns which we want to show
        DgvPlotStyles.Columns.Add(New Windows.Forms.DataGridViewTextBoxColumn() With {
                                  .DataPropertyName = "Identifier",
                                  .ReadOnly = True,
                                  .HeaderText = "Identifier",
                                  .Name = "ColName"
                                  })
        ' The text in this column is built by HandleCellFormatting, which finds the column by its
        ' DataPropertyName "Assignments".
        DgvPlotStyles.Columns.Add(New Windows.Forms.DataGridViewTextBoxColumn() With {
                                  .DataPropertyName = "Assignments",
                                  .ReadOnly = True,
                                  .HeaderText = "Assigned plots",
                                  .Name = "ColAssignments"
                                  })
        ' Unbound button column that shows "Edit..." on every row; clicks are recognised by the
        ' name "ColEdit", and the double-click handler skips it.
        DgvPlotStyles.Columns.Add(New Windows.Forms.DataGridViewButtonColumn() With {
                                  .HeaderText = "Edit",
                                  .UseColumnTextForButtonValue = True,
                                  .Text = "Edit...",
                                  .Name = "ColEdit"
                                  })

        AddHandler DgvPlotStyles.CellFormatting, AddressOf HandleCellFormatting
        AddHandler DgvPlotStyles.CellContentClick, AddressOf HandleCellClick

        'Bind the list
        bds = New BindingSource
        ' The grid reads the list only through bds, so each change to plotstyles is followed by
        ' ResetBindings(True) or Refresh to make the rows match again.
        DgvPlotStyles.DataSource = bds
        bds.DataSource = plotstyles

        'Add handlers to monitor change
        Call DesignTools.SetEvents(TableLayoutPanel1, True, New EventHandler(AddressOf HandleChangeEvent))
        ' After each rebind the columns are resized to fit their content.
        AddHandler DgvPlotStyles.DataBindingComplete, Sub(s, e) DirectCast(s, Windows.Forms.DataGridView).AutoResizeColumns(Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells)

    End Sub

    ''' <summary>
    ''' Returns the PlotStyle bound to the selected row, or Nothing when no row is selected.
    ''' </summary>
    Private Function GetSelectedStyle() As PlotStyle
        Dim rows = DgvPlotStyles.SelectedRows
        'Return nothing if no row is selected
        If rows.Count = 0 Then Return Nothing
        'Return the corresponding plotstyle
        Return rows(0).DataBoundItem
    End Function

    Private Sub HandleCellClick(ByVal sender As Object, ByVal e As Windows.Forms.DataGridViewCellEventArgs)

        'Handle the edit column
        If DgvPlotStyles.Columns(e.ColumnIndex).Name = "ColEdit" Then
            ' Header cells report a row index of -1 and have no bound style.
            If e.RowIndex < 0 Then Return
            ' The row index is also used as the index into plotstyles, which holds because the
            ' grid rows follow the order of the bound list.
            Dim style As PlotStyle = DgvPlotStyles.Rows(e.RowIndex).DataBoundItem
            ' EditPlotStyle returns True when the dialog reports a change; only then is the change
            ' time updated, but the style is written back and the binding reset either way.
            If DesignTools.EditPlotStyle(factory, ParentForm, style) Then
                changeTime = Date.UtcNow
            End If
            'Write the style back
            plotstyles(e.RowIndex) = style
            'Reset data binding
            bds.ResetBindings(True)
        End If

    End Sub

    Private Sub HandleCellFormatting(ByVal sender As Object, ByVal e As Windows.Forms.DataGridViewCellFormattingEventArgs)

        ' Skips header cells and rows past the end of the list, such as the grid's extra row.
        If e.ColumnIndex < 0 OrElse e.RowIndex < 0 OrElse e.RowIndex >= plotstyles.Count Then Return
        'We handle only the 'assignments' column
        If DgvPlotStyles.Columns(e.ColumnIndex).DataPropertyName = "Assignments" Then
            Dim style As PlotStyle = DgvPlotStyles.Rows(e.RowIndex).DataBoundItem
            'Get the ordered assignments
            Dim plotnames = GraphNameCollection.GetCollection()
            Dim assignmentsForSelection As New List(Of String)
            ' Each assignment whose StyleKey equals this row's Identifier contributes its plot's
            ' display name, or its raw PlotKey when no name has that key.
            For Each a As PlotAssignment In assignments
                If a.StyleKey = style.Identifier Then
                    'This one belongs
                    Dim pn = plotnames.Where(Function(na) na.Key = a.PlotKey).FirstOrDefault
                    If pn IsNot Nothing Then assignmentsForSelection.Add(pn.Displayname) Else assignmentsForSelection.Add(a.PlotKey)
                End If
            Next
            'Create the display string
            If assignmentsForSelection.Count <= 3 Then
                ' Up to three names are joined with plain commas, e.g. "A,B,C"; a style with no
                ' assignments gets an empty cell, and four or more give a count such as "4 plots".
                e.Value = String.Join(",", assignmentsForSelection)
            Else
                'Too many items, has to be shortened
                e.Value = String.Format("{0} plots", assignmentsForSelection.Count)
            End If
            ' Tells the grid the value is final, so it does no conversion of its own.
            e.FormattingApplied = True
        End If

    End Sub

#Region "Interface handling"
    ''' <summary>
    ''' Each read builds a new definition, so changes a caller makes to the returned object do not
    ''' reach the designer.
    ''' </summary>
    Public Property SelectedStyle As GraphStyleDefinition
        Get
            Return GetCurrentStyle()
        End Get
        Set(value As GraphStyleDefinition)
            'Set a preview of the style

            'Disable handlers
            DesignTools.SetEvents(TableLayoutPanel1, False, New EventHandler(AddressOf HandleChangeEvent))

            ' The change handlers are off here, so filling the text boxes does not overwrite the
            ' ChangedOn time that was just loaded with the current time.
            SetCurrentStyle(value)

            'Enable handlers
            DesignTools.SetEvents(TableLayoutPanel1, True, New EventHandler(AddressOf HandleChangeEvent))

            UpdatePreview()
        End Set
    End Property

    Private Sub UpdatePreview()
        GetCurrentStyle()
    End Sub

    Private Function GetCurrentStyle() As GraphStyleDefinition

        ' Every plot style and assignment is duplicated, so the caller gets a definition that is
        ' independent of the grid's working lists.
        Dim style As New GraphStyleDefinition(GraphStyleDefinition.CurrentVersion)
        style.ChangedOn = changeTime
        style.CreatedOn = baseStyle.CreatedOn
        style.Description = TbDescription.Text
        style.Name = TbName.Text
        style.UniqueID = baseStyle.UniqueID
        style.IsPremade = baseStyle.IsPremade

        For Each ps As PlotStyle In plotstyles
            style.PlotStyles.Add(ps.Duplicate)
        Next

        For Each pa As PlotAssignment In assignments
            style.PlotAssignments.Add(pa.Duplicate)
        Next

        Return style

    End Function

    Private Sub SetCurrentStyle(ByVal style As GraphStyleDefinition)

        'Save the base style
        baseStyle = style.Duplicate()

        'Set the basic data
        TbName.Text = style.Name
        TbDescription.Text = style.Description
        ' The timestamp carries over from the loaded style until an edit replaces it.
        changeTime = style.ChangedOn

        'Assign plots
        plotstyles.Clear()
        ' Duplicates keep the designer's edits from changing the caller's definition until it
        ' reads SelectedStyle back.
        For Each ps As PlotStyle In style.PlotStyles
            plotstyles.Add(ps.Duplicate)
        Next

        assignments.Clear()
        For Each pa As PlotAssignment In style.PlotAssignments
            assignments.Add(pa.Duplicate)
        Next

        'Reconnect the data
        bds.ResetBindings(True)

        'Set the column sizes
        DgvPlotStyles.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

    End Sub

    ''' <summary>
    ''' Removes the entry by the PlotStyle object itself, as returned from the selected row.
    ''' </summary>
    Private Sub DeleteStyle(ByVal style As PlotStyle)
        plotstyles.Remove(style)
        bds.ResetBindings(True)
    End Sub

    Private Sub DuplicateStyle(ByVal style As PlotStyle)
        Dim copy = style.Duplicate
        ' The identifier gets a prefix, e.g. "Default" becomes "Copy of Default"; since
        ' assignments match by identifier, the copy starts with no assigned plots.
        copy.Identifier = "Copy of " & style.Identifier
        plotstyles.Add(copy)
        bds.ResetBindings(True)
    End Sub

    ''' <summary>
    ''' The three flags choose which groups of settings are copied from source into every other plot
    ''' style; each menu item sets exactly one of them.
    ''' </summary>
    Private Sub SpreadStyles(ByVal source As PlotStyle, ByVal outer As Boolean, ByVal axes As Boolean, ByVal legend As Boolean)

        If source Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to spread from the list.", "No style selected",
                              MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Answering No cancels with nothing changed; Yes applies the copy to all styles except the
        ' source.
        If MessageBox.Show(ParentForm, $"Do you really want to apply the styles from '{source.Identifier}' to all other styles?",
                              "Spread style?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Return

        For Each ps As PlotStyle In plotstyles
            ' The source is skipped by reference, so a separate style that only shares its
            ' identifier is still updated.
            If ps Is source Then Continue For

            If outer Then SpreadOuterStyle(source.GraphAreaStyle, ps.GraphAreaStyle)
            If axes Then
                SpreadAxesStyle(source.GraphAreaStyle.XAxisStyle, ps.GraphAreaStyle.XAxisStyle)
                SpreadAxesStyle(source.GraphAreaStyle.Y1AxisStyle, ps.GraphAreaStyle.Y1AxisStyle)
                SpreadAxesStyle(source.GraphAreaStyle.Y2AxisStyle, ps.GraphAreaStyle.Y2AxisStyle)
            End If
            If legend Then SpreadLegendStyle(source.GraphAreaStyle.LegendStyle, ps.GraphAreaStyle.LegendStyle)
        Next

        MessageBox.Show(ParentForm, $"Styles from '{source.Identifier}' were spread to other plot styles.",
                          "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    ''' <summary>
    ''' Colours are copied as duplicates so later edits to one style's colour do not show up in the
    ''' others; the other values are assigned directly.
    ''' </summary>
    Private Sub SpreadOuterStyle(ByVal source As GraphAreaStyle, ByVal target As GraphAreaStyle)

        target.AxisThickness = source.AxisThickness
        target.GraphBottomRightColor = source.GraphBottomRightColor.Duplicate
        target.GraphInnerBackColor = source.GraphInnerBackColor.Duplicate
        target.GraphTopLeftColor = source.GraphTopLeftColor.Duplicate
        target.GraphTitle = source.GraphTitle
        target.OuterGraphBorder = source.OuterGraphBorder

    End Sub

    ''' <summary>
    ''' All three axes (X, Y1 and Y2) go through this method; the tick style is updated field by
    ''' field inside the target's existing object instead of being replaced.
    ''' </summary>
    Private Sub SpreadAxesStyle(ByVal source As AxisStyle, ByVal target As AxisStyle)

        target.AxisColor = source.AxisColor.Duplicate
        SpreadFont(source.AxisTitleFont, target.AxisTitleFont)
        target.GridlinesEnabled = source.GridlinesEnabled
        SpreadLineStyle(source.GridLineStyle, target.GridLineStyle)
        target.OriginLineEnabled = source.OriginLineEnabled
        SpreadLineStyle(source.OriginLineStyle, target.OriginLineStyle)
        target.TitleColor = source.TitleColor.Duplicate
        target.TextRenderingStyle = source.TextRenderingStyle

        target.TickStyle.Color = source.TickStyle.Color.Duplicate
        target.TickStyle.Direction = source.TickStyle.Direction
        SpreadFont(source.TickStyle.LabelFont, target.TickStyle.LabelFont)
        target.TickStyle.MinorTickCount = source.TickStyle.MinorTickCount
        target.TickStyle.NumberFormat = source.TickStyle.NumberFormat
        target.TickStyle.Width = source.TickStyle.Width

    End Sub

    ''' <summary>
    ''' The legend font is copied into the target's own font object, so the target keeps its own
    ''' instance.
    ''' </summary>
    Private Sub SpreadLegendStyle(ByVal source As LegendStyle, ByVal target As LegendStyle)

        target.LegendAlwaysOpen = source.LegendAlwaysOpen
        SpreadFont(source.LegendFontStyle, target.LegendFontStyle)
        target.LegendPosition = source.LegendPosition
        target.LegendVisible = source.LegendVisible
        target.Title = source.Title
        target.TitleVisible = source.TitleVisible

    End Sub

    ''' <summary>
    ''' Only name, size and text style are copied, into the existing target font.
    ''' </summary>
    Private Sub SpreadFont(ByVal source As GraphFontStyle, ByVal target As GraphFontStyle)
        target.FontName = source.FontName
        target.FontSizePts = source.FontSizePts
        target.FontTextStyle = source.FontTextStyle
    End Sub

    ''' <summary>
    ''' The colour is duplicated; dash style and thickness are copied as values.
    ''' </summary>
    Private Sub SpreadLineStyle(ByVal source As LineStyle, ByVal target As LineStyle)
        target.Color = source.Color.Duplicate
        target.DashStyle = source.DashStyle
        target.Thickness = source.Thickness
    End Sub

    ''' <summary>
    ''' Registered on the controls of TableLayoutPanel1 through DesignTools.SetEvents, so any edit
    ''' there marks the definition as changed now.
    ''' </summary>
    Private Sub HandleChangeEvent(ByVal sender As Object, ByVal e As EventArgs)
        'Try to get a current preview
        UpdatePreview()
        'Set changedate to now
        changeTime = Date.UtcNow
    End Sub

    ''' <summary>
    ''' Must be called before any edit dialog opens, since every DesignTools edit call receives this
    ''' factory.
    ''' </summary>
    Public Sub AcceptFactory(factory As GraphStyleControlFactory) Implements IGraphStyleDesigner.AcceptFactory
        Me.factory = factory
    End Sub

    Private Sub BtnAddPlot_Click(sender As Object, e As EventArgs) Handles BtnAddPlot.Click
        ' A new plot style matches no assignment, so its "Assigned plots" cell starts empty.
        plotstyles.Add(New PlotStyle())
        changeTime = Date.UtcNow
        bds.ResetBindings(True)
    End Sub

    Private Sub BtnAssignPlots_Click(sender As Object, e As EventArgs) Handles BtnAssignPlots.Click
        ' The dialog works on the live plotstyles and assignments collections; Refresh repaints
        ' the grid so CellFormatting rebuilds the assigned plot texts.
        If DesignTools.EditAssignments(factory, ParentForm, GraphNameCollection.GetCollection(), plotstyles, assignments) Then changeTime = Date.UtcNow
        DgvPlotStyles.Refresh()
    End Sub

    Private Sub BtnRemovePlot_Click(sender As Object, e As EventArgs) Handles BtnRemovePlot.Click

        Dim style = GetSelectedStyle()
        If style Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to delete from the list.", "No style selected",
                              MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If

        ' The style is removed only when the user answers Yes.
        If MessageBox.Show(ParentForm, $"Do you want to delete the style '{style.Identifier}'?", "Confirm delete",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            DeleteStyle(style)
        End If

    End Sub

    Private Sub BtnDuplicatePlot_Click(sender As Object, e As EventArgs) Handles BtnDuplicatePlot.Click
        Dim style = GetSelectedStyle()
        If style Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to duplicate from the list.", "No style selected",
                              MessageBoxButtons.OK, MessageBoxIcon.Information) : Return
        End If
        ' The copy is added at the end of the list.
        DuplicateStyle(style)
    End Sub

    ''' <summary>
    ''' Copies only the outer graph area settings of the selected style to all others.
    ''' </summary>
    Private Sub OuterGraphStyleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles OuterGraphStyleToolStripMenuItem.Click
        'Get the current style
        Dim style = GetSelectedStyle()
        'Spread styles
        SpreadStyles(style, True, False, False)
    End Sub

    ''' <summary>
    ''' Copies only the axis settings (X, Y1 and Y2) of the selected style to all others.
    ''' </summary>
    Private Sub AxesStylesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AxesStylesToolStripMenuItem.Click
        'Get the current style
        Dim style As PlotStyle = GetSelectedStyle()
        'Spread styles
        SpreadStyles(style, False, True, False)
    End Sub

    ''' <summary>
    ''' Copies only the legend settings of the selected style to all others.
    ''' </summary>
    Private Sub LegendStyleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LegendStyleToolStripMenuItem.Click
        'Get the current style
        Dim style As PlotStyle = GetSelectedStyle()
        'Spread styles
        SpreadStyles(style, False, False, True)
    End Sub

    ''' <summary>
    ''' Shows a fixed help text describing plot styles and assignments.
    ''' </summary>
    Private Sub TsbHelp_Click(sender As Object, e As EventArgs) Handles TsbHelp.Click
        Dim msg As New Text.StringBuilder
        msg.AppendLine("General description:")
        msg.AppendLine("A graph style consists of one or more plot styles.")
        msg.AppendLine("A plot style defines the appearance of the overall graph area, axes and data series.")
        msg.AppendLine("")
        msg.AppendLine("Each plot in LanteTix and CS3 uses a particular plot style, assigned via an identifier.")
        msg.AppendLine("Use the 'Assign' button to assign plots to plot styles. Note, that the order of series styles matters, as the plots assign them in a predetermined order.")
        msg.AppendLine("It is recommended to base your design on a LanteTix default style, in order to start from a working base structure.")
        msg.AppendLine("")
        msg.AppendLine("To use a completely independent style for a single LanteTix plot, create the new plot style and assign its identifier to the individual plot in the 'Assign' list.")

        MessageBox.Show(ParentForm, msg.ToString, "General help", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    'Editing the plot style
    Private Sub DgvPlotStyles_CellDoubleClick(sender As Object, e As Windows.Forms.DataGridViewCellEventArgs) Handles DgvPlotStyles.CellDoubleClick
        ' Ignores header cells and clicks past the last row.
        If e.RowIndex < 0 OrElse e.RowIndex >= DgvPlotStyles.RowCount Then Return
        ' Edit cells are already handled by HandleCellClick, so skipping them here keeps a
        ' double-click from opening the dialog a second time.
        If DgvPlotStyles.Columns(e.ColumnIndex).Name = "ColEdit" Then Return 'Skip if we try to edit the column
        Dim style As PlotStyle = DgvPlotStyles.Rows(e.RowIndex).DataBoundItem
        ' Same flow as the edit button: only a reported change updates the time, but the style is
        ' written back and the binding reset either way.
        If DesignTools.EditPlotStyle(factory, ParentForm, style) Then
            changeTime = Date.UtcNow
        End If
        'Write the style back
        plotstyles(e.RowIndex) = style
        'Reset data binding
        bds.ResetBindings(True)
    End Sub

    'Not used
    Public Sub SetOverallStyle(style As GraphAreaStyle, scaling As Single) Implements IGraphStyleDesigner.SetOverallStyle
    End Sub

#End Region

End Class
End Namespace
