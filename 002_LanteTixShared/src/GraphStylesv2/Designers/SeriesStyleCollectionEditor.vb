' Provides a user control that lists a SeriesStyleCollection in a grid and lets the user add,
' remove, duplicate and edit its styles, either one at a time through DesignTools.EditSeriesStyle
' or in bulk for the selected rows. Bind must be called first, because it stores the collection
' and the control factory that the handlers use. SetOverallStyle supplies the diagram style used
' for the preview. Bulk edits collect the current values of the selected rows in grid order, show
' them in a list editor hosted in a form from the factory, and write the accepted list back
' cyclically. Every change raises SeriesStyleChanged.
Imports System.Text
Imports quasaNia.GeneralTools

Namespace GraphStylesv2.Designers

    Public Class SeriesStyleCollectionEditor

        ''' <summary>
        ''' Supplies the host form for every dialog opened here. It is set only by Bind, so Bind
        ''' must run before any button or cell click opens a dialog.
        ''' </summary>
        Private factory As GraphStyleControlFactory
        ''' <summary>
        ''' The collection being edited, and also the data behind Bds. Single-style edits write back
        ''' by row index, so the grid rows are expected in the same order as this collection.
        ''' </summary>
        Private styles As SeriesStyleCollection

        ' Overall diagram style information is required to display the
        ' (sample) diagram preview onto which the edited series style is rendered...
        Private overallStyle As GraphAreaStyle
        ''' <summary>
        ''' Starts at 1 and is replaced, already clamped, by SetOverallStyle.
        ''' </summary>
        Private overallScalingFactor As Single

        ' Last 'nth' definition input by the user; this is also used as the
        ' default value when the 'every nth' dialog is triggered.
        Private lastAppliedNthDef As EveryNthDefinition

        Public Sub New()

            ' Dieser Aufruf ist für den Designer erforderlich.
            InitializeComponent()

            ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
            Dim dpiScale = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)
            ' Toolbar icons follow the display scaling; for example, a scale of 1.5 gives 24 by 24
            ' pixel images instead of 16 by 16.
            ToolStrip2.ImageScalingSize = New Size(16 * dpiScale, 16 * dpiScale)

            ' Only the first opening of 'Select every nth' shows these values; afterwards
            ' SelectEveryNth replaces them with the last accepted input.
            lastAppliedNthDef = New EveryNthDefinition(1, 0)

            DgvStyles.SelectionMode = DataGridViewSelectionMode.FullRowSelect
            ' GetSelectedStyles reads the selected rows, so with full-row multi-selection every
            ' bulk edit, delete or duplicate acts on whole rows the user picked.
            DgvStyles.MultiSelect = True

            ' Define a default sample diagram format for the style previews
            overallStyle = New GraphAreaStyle()
            overallScalingFactor = 1

            ' Columns are added by hand, so only Edit, Comment and Type are shown. The two text
            ' columns are read-only because all editing goes through the style dialog.
            DgvStyles.AutoGenerateColumns = False
            DgvStyles.Columns.Add(New DataGridViewButtonColumn With {
                .HeaderText = "Edit",
                .UseColumnTextForButtonValue = True,
                .Text = "Edit...",
                .Name = "ColEdit"
            })

            DgvStyles.Columns.Add(New DataGridViewTextBoxColumn With {
                .DataPropertyName = "Comment",
                .ReadOnly = True,
                .HeaderText = "Comment",
                .Name = "ColComment"
            })

            DgvStyles.Columns.Add(New DataGridViewTextBoxColumn With {
                .DataPropertyName = "SeriesType",
                .ReadOnly = True,
                .HeaderText = "Type",
                .Name = "ColType"
            })

            ' The grid is bound to Bds once here. Bind later only changes what Bds points to, so
            ' the grid itself is never rebound.
            DgvStyles.DataSource = Bds

            AddHandler DgvStyles.CellContentClick, AddressOf HandleCellClick

            ' Each ResetBindings call ends in this handler, so the columns re-fit their contents
            ' after every add, delete, duplicate or edit.
            AddHandler DgvStyles.DataBindingComplete,
            Sub(s, e)
                Dim dgv = CType(s, DataGridView)
                dgv.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

            End Sub

        End Sub

        ''' <summary>
        ''' Sets an overall GraphAreaStyle which defines the graph title, axis font names, etc.
        ''' This information is required to create a graphic representation of the edited 
        ''' SeriesStyle.
        ''' </summary>
        Public Sub SetOverallStyle(ByVal overallStyle As GraphAreaStyle,
         ByVal scalingFactor As Single)

            Me.overallStyle = overallStyle
            ' The factor is clamped to the PlotStyle range: a value below MINSCALINGFACTOR becomes
            ' MINSCALINGFACTOR, a value above MAXSCALINGFACTOR becomes MAXSCALINGFACTOR, and
            ' anything between is kept.
            Me.overallScalingFactor = Math.Min(Math.Max(scalingFactor, PlotStyle.MINSCALINGFACTOR), PlotStyle.MAXSCALINGFACTOR)

        End Sub

        ''' <summary>
        ''' Raised after each change made through this control, including every single deletion or
        ''' duplicate in a multi-row operation.
        ''' </summary>
        Public Event SeriesStyleChanged As EventHandler

        Public Property Title As String
            Get
                Return Label1.Text
            End Get

            Set
                Label1.Text = Value
            End Set
        End Property

        ''' <summary>
        ''' Stores the collection and factory used by all later handlers, then refreshes Bds so the
        ''' grid shows the new items immediately.
        ''' </summary>
        Public Sub Bind(ByVal styles As SeriesStyleCollection, ByVal factory As GraphStyleControlFactory)
            Me.styles = styles
            Me.factory = factory

            Bds.DataSource = styles
            Bds.ResetBindings(True)
            DgvStyles.AutoResizeColumns(DataGridViewAutoSizeColumnsMode.AllCells)

        End Sub

        ''' <summary>
        ''' Rows are scanned in display order, not in the order the user clicked them. That is why
        ''' the cyclic assignment in the bulk editors follows the grid order from top to bottom.
        ''' </summary>
        Private Function GetSelectedStyles() As IList(Of SeriesStyle)
            Dim res = New List(Of SeriesStyle)

            For i = 0 To DgvStyles.RowCount - 1
                Dim row = DgvStyles.Rows(i)
                If row.Selected Then
                    res.Add(CType(row.DataBoundItem, SeriesStyle))
                End If
            Next

            Return res
        End Function

        ''' <summary>
        ''' Returns the style of the row holding the current cell, or Nothing when the grid has no
        ''' current row.
        ''' </summary>
        Private Function GetFocusedStyle() As SeriesStyle
            Dim currentRow = DgvStyles.CurrentRow

            If currentRow IsNot Nothing Then
                Return CType(currentRow.DataBoundItem, SeriesStyle)

            Else
                Return Nothing
            End If
        End Function

        ''' <summary>
        ''' Removing from the collection and then resetting Bds keeps the grid in step; the event
        ''' lets the host redraw after each removal.
        ''' </summary>
        Private Sub DeleteStyle(ByVal style As SeriesStyle)
            styles.Remove(style)
            Bds.ResetBindings(True)
            RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub DuplicateStyle(ByVal style As SeriesStyle)
            Dim newStyle = style.Duplicate()
            ' The copy is appended at the end of the list. A comment 'Red' becomes 'Copy of Red',
            ' and copying that again gives 'Copy of Copy of Red'.
            newStyle.Comment = "Copy of " & style.Comment
            styles.Add(newStyle)
            Bds.ResetBindings(True)
            RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub HandleCellClick(sender As Object, e As DataGridViewCellEventArgs)

            ' A row index of -1 is the header row. Only clicks on the Edit button of a data row
            ' open the dialog.
            If e.RowIndex >= 0 AndAlso DgvStyles.Columns(e.ColumnIndex).Name = "ColEdit" Then
                Dim style = CType(DgvStyles.Rows(e.RowIndex).DataBoundItem, SeriesStyle)
                DesignTools.EditSeriesStyle(factory, ParentForm, overallStyle, overallScalingFactor, style)
                ' The dialog edits the style object in place. Assigning it back at the same index
                ' and resetting Bds makes the grid show the changed comment and type.
                styles(e.RowIndex) = style
                Bds.ResetBindings(True)
                RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
            End If

        End Sub

        Private Sub BtnAdd_Click(sender As Object, e As EventArgs) Handles BtnAdd.Click
            ' A default style is appended without a dialog; the user edits it afterwards through
            ' its Edit button.
            Dim style = New SeriesStyle()

            styles.Add(style)
            Bds.ResetBindings(True)
            RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)

        End Sub

        Private Sub BtnRemove_Click(sender As Object, e As EventArgs) Handles BtnRemove.Click

            ' The selection is captured before any deletion, because each DeleteStyle resets the
            ' bindings and changes the grid rows.
            Dim styleArr = GetSelectedStyles()
            If styleArr.Count = 0 Then
                MessageBox.Show(ParentForm,
                    "Please select one or multiple styles to delete from the list.",
                    "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            Dim prompt As String
            If styleArr.Count = 1 Then
                prompt = String.Format("Do you want to delete the style '{0}'?",
                styleArr(0).Comment)
            Else
                prompt = String.Format("Do you want to delete all {0} selected styles?",
                styleArr.Count)
            End If

            If MessageBox.Show(ParentForm, prompt,
                       "Confirm delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' Each style is removed and announced separately, so listeners receive one
                ' SeriesStyleChanged per deleted style.
                For Each style In styleArr
                    DeleteStyle(style)
                Next

            End If

        End Sub

        Private Sub BtnDuplicate_Click(sender As Object, e As EventArgs) Handles BtnDuplicate.Click

            Dim styleArr = GetSelectedStyles()
            If styleArr.Count = 0 Then
                MessageBox.Show(ParentForm,
                    "Please select one or multiple styles to duplicate from the list.",
                    "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            ' A single selected style is duplicated without asking; only several at once require
            ' confirmation.
            If styleArr.Count = 1 Then
                DuplicateStyle(styleArr(0))
                Exit Sub
            End If

            Dim prompt = String.Format("Do you really want to duplicate all {0} selected styles?",
                styleArr.Count)

            If MessageBox.Show(ParentForm, prompt,
                       "Confirm multiple duplication", MessageBoxButtons.YesNo,
                       MessageBoxIcon.Question) = DialogResult.Yes Then

                For Each style In styleArr
                    DuplicateStyle(style)
                Next

            End If

        End Sub

        Private Sub TslApplyMarkerColors_Click(sender As Object, e As EventArgs) Handles TslApplyMarkerColors.Click
            EditMarkerColors()
        End Sub

        Private Sub TslApplyLineColors_Click(sender As Object, e As EventArgs) Handles TslApplyLineColors.Click
            EditLineColors()
        End Sub

        ''' <summary>
        ''' Item1 is False when nothing is selected, and the warning has then already been shown, so
        ''' callers simply do nothing. Item2 is the selection in grid order.
        ''' </summary>
        Private Function GetSelectionWithWarning() As (Boolean, IList(Of SeriesStyle))
            Dim selection = GetSelectedStyles()

            If selection.Count = 0 Then
                Dim sb = New StringBuilder()
                sb.AppendLine("No styles are selected. Please select the styles you wish to change first.")
                sb.AppendLine("You can also select styles using the 'Select every nth' button!")
                MessageBox.Show(ParentForm, sb.ToString(), "No styles are selected",
                    MessageBoxButtons.OK, MessageBoxIcon.Information)

                Return (False, selection)

            Else
                Return (True, selection)
            End If

        End Function

        Private Sub TslApplyMarkerStyles_Click(sender As Object, e As EventArgs) Handles TslApplyMarkerStyles.Click

            Dim res = GetSelectionWithWarning()

            If res.Item1 Then
                Dim selection = res.Item2
                Dim def = New List(Of prilarix.jwGraph.Series.enumMarkerStyle)

                For Each item In selection
                    ' A marker style of zero enters the editor as Circle. If the user accepts the
                    ' list, Circle is what gets written back for that style.
                    If item.MarkerStyle <> 0 Then
                        def.Add(item.MarkerStyle)
                    Else
                        def.Add(prilarix.jwGraph.Series.enumMarkerStyle.Circle)
                    End If
                Next

                ' Nothing means the dialog was cancelled, in which case no style changes and no
                ' event is raised.
                Dim list = EditMarkerList(def)
                If list IsNot Nothing Then
                    For i = 0 To selection.Count - 1
                        ' The accepted list is applied cyclically; for example, five selected
                        ' styles and two markers give markers 0, 1, 0, 1, 0.
                        selection(i).MarkerStyle = list(i Mod list.Count)
                    Next
                    RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
                End If

            End If

        End Sub

        Private Sub TslApplyLineStyles_Click(sender As Object, e As EventArgs) Handles TslApplyLineStyles.Click
            Dim res = GetSelectionWithWarning()

            If res.Item1 Then
                Dim selection = res.Item2
                Dim def = New List(Of LineDashStyle)

                For Each item In selection
                    def.Add(item.LineStyle)
                Next

                Dim list = EditLineStyleList(def)
                If list IsNot Nothing Then
                    For i = 0 To selection.Count - 1
                        selection(i).LineStyle = list(i Mod list.Count)
                    Next
                    RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
                End If

            End If
        End Sub

        Private Sub EditLineColors()

            Dim res = GetSelectionWithWarning()

            If res.Item1 Then
                Dim selection = res.Item2

                ' Each selected style contributes its own line color, so the editor opens with one
                ' entry per selected row in grid order.
                Dim initialList = selection.Select(Function(s) s.LineColor).ToList()
                Dim list = EditColorList(initialList)
                If list IsNot Nothing Then
                    For i = 0 To res.Item2.Count - 1
                        selection(i).LineColor = list(i Mod list.Count)
                    Next
                    RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
                End If

            End If


        End Sub

        Private Sub EditMarkerColors()
            Dim res = GetSelectionWithWarning()

            If res.Item1 Then
                Dim selection = res.Item2

                Dim initialList = selection.Select(Function(s) s.MarkerFillColor).ToList()
                Dim list = EditColorList(initialList)
                If list IsNot Nothing Then
                    For i = 0 To selection.Count - 1
                        Dim newVal = list(i Mod list.Count)
                        selection(i).MarkerFillColor = newVal
                        ' The border color is derived from each new fill color by passing -0.2 to
                        ' ChangeColorBrightness, so marker borders follow the fills without a
                        ' separate list.
                        Dim bColor = modGeneralTools.ChangeColorBrightness(newVal.ToGDI(), -0.2F)
                        selection(i).MarkerBorderColor = RxColor.FromGDI(bColor)
                    Next
                    RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
                End If

            End If
        End Sub

        Private Sub EditSeriesStyles()
            Dim res = GetSelectionWithWarning()

            If res.Item1 Then
                Dim selection = res.Item2

                ' Works like the color editors, except that the series type of each selected style
                ' is collected and reassigned cyclically.
                Dim initialList = selection.Select(Function(s) s.SeriesType).ToList()
                Dim list = EditSeriesStyleList(initialList)
                If list IsNot Nothing Then
                    For i = 0 To selection.Count - 1
                        Dim newVal = list(i Mod list.Count)
                        selection(i).SeriesType = newVal
                    Next
                    RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
                End If

            End If
        End Sub

        Private Function EditColorList(colors As IList(Of RxColor)) As IList(Of RxColor)
            ' Converts to GDI colors and calls the Color overload, so both overloads share one
            ' dialog and both return RxColor values.
            Dim initialList = colors.Select(Function(c) c.ToGDI()).ToList()
            Return EditColorList(initialList)
        End Function

        Private Function EditColorList(colors As IList(Of Color)) As IList(Of RxColor)
            ' Both the host form and the editor control sit in Using blocks, so they are disposed
            ' when the method returns, including on the early return after OK. The list is read
            ' from the editor before that disposal happens.
            Using cdf = factory.GetControlDisplayForm()
                Dim dpiScale = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)

                cdf.DoResize(New Size(330 * dpiScale, 450 * dpiScale))
                cdf.SetHeaderText("Color List Editor")

                Using lv = New ColorListEditor()
                    lv.SetList(colors)
                    cdf.ShowControl(lv)

                    ' Any result other than OK falls through to return Nothing, which callers
                    ' treat as cancellation.
                    If cdf.ShowDialog(Me) = DialogResult.OK Then
                        Dim list = lv.GetList()
                        Dim res = New List(Of RxColor)
                        res.AddRange(list.Select(Function(c) RxColor.FromGDI(c)))
                        Return res
                    End If
                End Using
            End Using

            Return Nothing
        End Function

        ''' <summary>
        ''' Same host-form pattern as EditColorList, returning the accepted marker list unchanged or
        ''' Nothing on cancel.
        ''' </summary>
        Private Function EditMarkerList(items As IList(Of prilarix.jwGraph.Series.enumMarkerStyle)) As IList(Of prilarix.jwGraph.Series.enumMarkerStyle)

            Using cdf = factory.GetControlDisplayForm()
                Dim dpiScale = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)

                cdf.DoResize(New Size(330 * dpiScale, 450 * dpiScale))
                cdf.SetHeaderText("Marker List Editor")

                Using lv = New MarkerListEditor()
                    lv.SetList(items)
                    cdf.ShowControl(lv)

                    If cdf.ShowDialog(Me) = DialogResult.OK Then
                        Return lv.GetList()
                    End If
                End Using
            End Using

            Return Nothing
        End Function

        ''' <summary>
        ''' Same host-form pattern, for line dash styles.
        ''' </summary>
        Private Function EditLineStyleList(items As IList(Of LineDashStyle)) As IList(Of LineDashStyle)

            Using cdf = factory.GetControlDisplayForm()
                Dim dpiScale = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)

                cdf.DoResize(New Size(330 * dpiScale, 450 * dpiScale))
                cdf.SetHeaderText("Marker List Editor")

                Using lv = New LineStyleListEditor()
                    lv.SetList(items)
                    cdf.ShowControl(lv)

                    If cdf.ShowDialog(Me) = DialogResult.OK Then
                        Return lv.GetList()
                    End If
                End Using
            End Using

            Return Nothing
        End Function

        ''' <summary>
        ''' Same host-form pattern, for series types.
        ''' </summary>
        Private Function EditSeriesStyleList(items As IList(Of prilarix.jwGraph.Series.enumSeriesType)) As IList(Of prilarix.jwGraph.Series.enumSeriesType)

            Using cdf = factory.GetControlDisplayForm()
                Dim dpiScale = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)

                cdf.DoResize(New Size(330 * dpiScale, 450 * dpiScale))
                cdf.SetHeaderText("Marker List Editor")

                Using lv = New SeriesTypeListEditor()
                    lv.SetList(items)
                    cdf.ShowControl(lv)

                    If cdf.ShowDialog(Me) = DialogResult.OK Then
                        Return lv.GetList()
                    End If
                End Using
            End Using

            Return Nothing
        End Function

        ''' <summary>
        ''' Replaces the grid selection with a pattern chosen by the user. The dialog starts from
        ''' the last accepted definition.
        ''' </summary>
        Private Sub SelectEveryNth()

            Using cdf = factory.GetControlDisplayForm()

                cdf.SetHeaderText("Select every nth")
                Dim dpiScale = LanteTixUI.LanteTixUICommon.GetDPIScale(Me)
                cdf.DoResize(New Size(250 * dpiScale, 136 * dpiScale))

                Using enc = New EveryNthControl()

                    enc.Nth = lastAppliedNthDef.Nth
                    enc.Offset = lastAppliedNthDef.Offset
                    cdf.ShowControl(enc)

                    If cdf.ShowDialog(Me) = DialogResult.OK Then

                        Dim def = New EveryNthDefinition(enc.Nth, enc.Offset)
                        lastAppliedNthDef = def
                        ' The indices are computed against the collection's count and placed in a
                        ' HashSet, so the per-row check below is a cheap lookup.
                        Dim indizes = def.GetIndizes(styles.Count).ToHashSet()

                        ' Every row is set explicitly to selected or not selected, so any earlier
                        ' selection outside the pattern is cleared.
                        For i = 0 To DgvStyles.Rows.Count - 1
                            If indizes.Contains(i) Then
                                DgvStyles.Rows(i).Selected = True
                            Else
                                DgvStyles.Rows(i).Selected = False
                            End If
                        Next

                    End If

                End Using

            End Using

        End Sub

        ''' <summary>
        ''' Explains the workflow shared by the bulk editors: select rows, edit a list, then have
        ''' the list assigned cyclically with wrap-around.
        ''' </summary>
        Private Sub HelpToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HelpToolStripMenuItem.Click
            Dim sb = New StringBuilder()
            sb.AppendLine("These items allow you to change multiple series styles at the same time.")
            sb.AppendLine("For instance, assume that you have added some series styles already.")
            sb.AppendLine("First, select the styles you wish to change from the list. Hold Ctrl to select multiple.")
            sb.AppendLine("Then click the 'Marker Colors' button, and define a list of colors in there.")
            sb.AppendLine("After accepting, this list of colors will be assigned to each selected style one after the other.")
            sb.AppendLine("If the newly defined list of colors is exhausted, it wraps around to the beginning.")
            sb.AppendLine("")
            sb.AppendLine("You can use the 'Select every nth' button to select a given pattern of series from the list.")
            MessageBox.Show(ParentForm, sb.ToString(), "Change Multiple Information",
                    MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Sub

        Private Sub SelectEveryNthToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SelectEveryNthToolStripMenuItem.Click
            SelectEveryNth()
        End Sub

        Private Sub DgvStyles_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DgvStyles.CellDoubleClick
            ' Rejects header clicks (-1) and any index outside the grid's rows before reading the
            ' bound item.
            If e.RowIndex < 0 OrElse e.RowIndex >= DgvStyles.RowCount Then Exit Sub

            ' Double clicks on the Edit button column are left to HandleCellClick, so the button
            ' does not open the dialog a second time from here.
            If DgvStyles.Columns(e.ColumnIndex).Name <> "ColEdit" Then
                Dim style = CType(DgvStyles.Rows(e.RowIndex).DataBoundItem, SeriesStyle)
                DesignTools.EditSeriesStyle(factory, ParentForm, overallStyle, overallScalingFactor, style)
                styles(e.RowIndex) = style
                Bds.ResetBindings(True)
                RaiseEvent SeriesStyleChanged(Me, EventArgs.Empty)
            End If

        End Sub

        Private Sub SeriesStyleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SeriesStyleToolStripMenuItem.Click
            EditSeriesStyles()
        End Sub
    End Class
End Namespace
