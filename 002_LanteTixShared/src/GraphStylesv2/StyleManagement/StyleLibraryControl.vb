' Lists the graph styles held by a StyleProvider in a read-only grid and lets the user add,
' duplicate, edit, delete, import, export and apply them. Initialize must run first because it
' stores the provider and control factory and fills the binding source. After that, each button
' handler works on the single selected row. Each change goes through the provider's SetOrAdd or
' DeleteStyle, is persisted with SaveStyles and is followed by RefreshList, which reloads the grid
' from the provider. Activating a style, either directly or by editing the active one, raises
' StyleApplied with that style's ID. The cell-formatting handler paints the active row green and
' shows a lock icon on premade styles.
Imports System.ComponentModel
Imports System.IO
Imports quasaNia.GeneralTools.MarkedDGV
Imports Newtonsoft.Json
Imports LanteTix_Shared.GraphStylesv2.DefaultStyles
Imports LanteTix_Shared.GraphStylesv2.Designers

Namespace GraphStylesv2.StyleManagement
Public Class StyleLibraryControl

    Private Const EXTENSION As String = ".rxstyle"

    ''' <summary>
    ''' Lock resource redrawn at 16 logical pixels scaled to the screen DPI; shown in the image
    ''' column for premade styles.
    ''' </summary>
    Private ReadOnly smallLock As Bitmap
    ''' <summary>
    ''' A 1x1 blank bitmap for non-premade rows, so the image column receives a Bitmap in every row
    ''' instead of the bound Boolean.
    ''' </summary>
    Private ReadOnly nullImage As Bitmap
    ''' <summary>
    ''' Supplies the designer and the dialog host used by EditStyle; set by Initialize.
    ''' </summary>
    Private factory As GraphStyleControlFactory

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim scale As Single = 1.0F
        ' Reads the primary display's DPI through a screen graphics context, where 96 DPI is 100%.
        ' At 144 DPI, scale is 1.5, so toolbar icons become 48x48 and the lock becomes 24x24.
        Using gr As Graphics = Graphics.FromHwnd(IntPtr.Zero)
            scale = gr.DpiX / 96.0F
        End Using
        ToolStrip1.ImageScalingSize = New Size(scale * 32, scale * 32)

        smallLock = New Bitmap(CInt(scale * 16), CInt(scale * 16))
        Using sgr As Graphics = Graphics.FromImage(smallLock)
            ' High-quality bicubic interpolation keeps the resized lock icon smooth.
            sgr.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            sgr.DrawImage(My.Resources.Lock, New Rectangle(0, 0, smallLock.Width, smallLock.Height))
        End Using

        nullImage = New Bitmap(1, 1)

        MarkedDGV1.MultiSelect = False
        ' Columns are added by hand below, each bound to a GraphStyleDefinition property through
        ' DataPropertyName.
        MarkedDGV1.AutoGenerateColumns = False

        ' The Boolean bound here is swapped for a Bitmap in HandleCellFormatting before display.
        MarkedDGV1.Columns.Add(New DataGridViewImageColumn() With {
            .Width = 16,
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells,
            .HeaderText = String.Empty,
            .DataPropertyName = NameOf(GraphStyleDefinition.IsPremade),
            .ReadOnly = True
        })

        MarkedDGV1.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = NameOf(GraphStyleDefinition.Name),
            .HeaderText = NameOf(GraphStyleDefinition.Name),
            .ReadOnly = True
        })

        MarkedDGV1.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = NameOf(GraphStyleDefinition.Description),
            .HeaderText = NameOf(GraphStyleDefinition.Description),
            .ReadOnly = True
        })

        MarkedDGV1.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = NameOf(GraphStyleDefinition.CreatedOn),
            .HeaderText = "Creation Date",
            .ReadOnly = True
        })

        MarkedDGV1.Columns.Add(New DataGridViewTextBoxColumn() With {
            .DataPropertyName = NameOf(GraphStyleDefinition.ChangedOn),
            .HeaderText = "Changed Date",
            .ReadOnly = True
        })

        ' Binds through BdsStyles, so RefreshList only has to replace that binding source's data.
        MarkedDGV1.DataSource = BdsStyles
        AddHandler MarkedDGV1.CellFormatting, AddressOf HandleCellFormatting
        ' Resizes the columns after every rebind so new names and descriptions fit.
        AddHandler MarkedDGV1.DataBindingComplete, Sub(s, e) CType(s, MarkedDGV).AutoResizeColumns()
    End Sub

    Public Event StyleApplied As EventHandler(Of StyleAppliedEventArgs)

    Private styleProv As StyleProvider

    ''' <summary>
    ''' Must be called before the control is used, because every action and the cell formatting read
    ''' styleProv. This first RefreshList is what fills the grid.
    ''' </summary>
    Public Sub Initialize(styleProv As StyleProvider, factory As GraphStyleControlFactory)
        Me.styleProv = styleProv
        Me.factory = factory
        RefreshList()
    End Sub

    ''' <summary>
    ''' Overridable so a derived control can run its own handling around raising StyleApplied.
    ''' </summary>
    Protected Overridable Sub OnStyleApplied(e As StyleAppliedEventArgs)
        RaiseEvent StyleApplied(Me, e)
    End Sub

    ''' <summary>
    ''' Replaces the whole list with the provider's current styles. ResetBindings(True) signals that
    ''' metadata may have changed too, so the grid rebuilds its rows instead of keeping stale ones.
    ''' </summary>
    Private Sub RefreshList()
        BdsStyles.DataSource = styleProv.GetAllStyles()
        BdsStyles.ResetBindings(True)
    End Sub

    ''' <summary>
    ''' MultiSelect is off, so at most one row can be selected. Returns Nothing when no row is
    ''' selected, and each caller turns that into a prompt.
    ''' </summary>
    Private Function GetSelectedStyle() As GraphStyleDefinition
        Dim sel As DataGridViewSelectedRowCollection = MarkedDGV1.SelectedRows
        If sel.Count = 0 Then
            Return Nothing
        End If

        Return sel(0).DataBoundItem
    End Function

    ''' <summary>
    ''' Runs for every painted cell, so the active style is looked up again per cell and stays
    ''' current after a Refresh.
    ''' </summary>
    Private Sub HandleCellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs)
        Dim dgv As MarkedDGV = sender
        ' Skips header cells, which arrive with index -1, and any index outside the grid.
        If e.ColumnIndex < 0 OrElse e.ColumnIndex >= dgv.ColumnCount OrElse e.RowIndex < 0 OrElse e.RowIndex >= dgv.RowCount Then
            Return
        End If

        Dim activeId As String = styleProv.ActiveStyle.UniqueID
        Dim item = dgv.Rows(e.RowIndex).DataBoundItem
        If item Is Nothing Then
            Return
        End If

        Dim model As GraphStyleDefinition = item
        ' Compares by UniqueID rather than by reference, so the active style is highlighted even
        ' when the list holds a different instance of it.
        If model.UniqueID = activeId Then
            e.CellStyle.BackColor = Color.LightGreen
        End If

        Dim col As DataGridViewColumn = dgv.Columns(e.ColumnIndex)
        If col.DataPropertyName = NameOf(GraphStyleDefinition.IsPremade) Then
            If model.IsPremade Then
                e.Value = smallLock
            Else
                e.Value = nullImage
            End If
        ElseIf col.ValueType Is GetType(Date) Then
            e.Value = DirectCast(e.Value, Date).ToLocalTime().ToString()
            ' Marks formatting as done so the grid displays the string as given.
            e.FormattingApplied = True
        End If
    End Sub

    Private Sub DeleteStyle(style As GraphStyleDefinition)
        ' A second guard behind the button check, so premade styles stay undeletable whichever
        ' path calls this.
        If style.IsPremade Then
            Throw New InvalidOperationException("Can't delete a premade style.")
        End If

        styleProv.DeleteStyle(style.UniqueID)
        styleProv.SaveStyles()
        RefreshList()
    End Sub

    Private Sub DuplicateStyle(style As GraphStyleDefinition)
        ' The copy gets a fresh ID and is unlocked, so it is stored beside its source and can be
        ' edited. Both of its dates are reset to the current UTC time.
        Dim newStyle = style.Duplicate()
        newStyle.IsPremade = False
        newStyle.NewUniqueID()

        newStyle.CreatedOn = Date.UtcNow
        newStyle.ChangedOn = Date.UtcNow
        newStyle.Name = $"Copy of {newStyle.Name}"

        styleProv.SetOrAdd(newStyle)
        styleProv.SaveStyles()
        RefreshList()
    End Sub

    Private Sub AddNewStyle(addDefaults As Boolean)
        Dim newStyle As GraphStyleDefinition
        ' Yes starts from LanteTixDefaultStyle with a new ID, and No adds
        ' GraphStyleDefinition.Empty.
        If addDefaults Then
            Dim defStyle As New LanteTixDefaultStyle()
            newStyle = defStyle.Duplicate()
            newStyle.CreatedOn = Date.Now
            newStyle.ChangedOn = Date.Now
            newStyle.Name = "New style definition"
            newStyle.Description = String.Empty
            newStyle.NewUniqueID()
            newStyle.IsPremade = False
        Else
            newStyle = GraphStyleDefinition.Empty
        End If

        styleProv.SetOrAdd(newStyle)
        styleProv.SaveStyles()
        RefreshList()
    End Sub

    Private Sub EditStyle(style As GraphStyleDefinition)
        ' The designer edits the given style, and the factory both configures the designer and
        ' builds the dialog that hosts it.
        Using designer As New GraphStyleDesigner()
            designer.SelectedStyle = style
            designer.AcceptFactory(factory)

            Using form As IControlDisplayForm = factory.GetControlDisplayForm()
                form.SetHeaderText("Graph Style Designer")
                form.ShowControl(designer)
                ' Only an OK result stores designer.SelectedStyle and saves the library. Any other
                ' result skips this method's store, save and refresh.
                If form.ShowDialog(ParentForm) = DialogResult.OK Then
                    styleProv.SetOrAdd(designer.SelectedStyle)
                    styleProv.SaveStyles()
                    RefreshList()

                    ' If the edited style is the active one, it is activated again and
                    ' StyleApplied is raised so that listeners redraw with the changed settings.
                    If style.UniqueID = styleProv.ActiveStyle.UniqueID Then
                        styleProv.ActivateStyle(style.UniqueID)
                        OnStyleApplied(New StyleAppliedEventArgs(style.UniqueID))
                    End If
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Tries JSON first and then legacy XML. A read failure from either attempt arrives as an
    ''' IOException and ends with an error message, while two parse failures end with a format
    ''' warning. An imported style gets a new ID, a UTC change date and IsPremade set to False
    ''' before it is stored.
    ''' </summary>
    Private Sub ImportStyle()
        Using ofd As New OpenFileDialog()
            ofd.Filter = "LanteTix Styles|*.rxstyle;*.xml|All files|*.*"
            If ofd.ShowDialog(ParentForm) = DialogResult.OK Then
                Dim fn As String = ofd.FileName
                Dim style As GraphStyleDefinition = Nothing

                Try
                    Dim newImport As (GraphStyleDefinition, Exception) = GetNewImport(fn)
                    ' When the JSON attempt yields Nothing, whether from a parse exception or a
                    ' null result, the legacy XML reader is tried next.
                    If Not newImport.Item1 Is Nothing Then
                        style = newImport.Item1
                    Else
                        Dim legacyImport As (GraphStyleDefinition, Exception) = ImportLegacy(fn)
                        If legacyImport.Item1 Is Nothing Then
                            MessageBox.Show(ParentForm, "Failed to import the file. It might not have a supported format.",
                                            "Import error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                            Return
                        End If
                        style = legacyImport.Item1
                    End If
                Catch ex As IOException
                    MessageBox.Show(ParentForm, "Failed to read the file.",
                                    "Import error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End Try

                If Not style Is Nothing Then
                    Try
                        style.NewUniqueID()
                        style.ChangedOn = Date.UtcNow
                        style.IsPremade = False

                        styleProv.SetOrAdd(style)
                        styleProv.SaveStyles()

                        RefreshList()
                        MessageBox.Show(ParentForm, "The style was imported successfully.",
                                        "Import success", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Catch ex As Exception
                        MessageBox.Show(ParentForm, $"Failed to save the style list: {ex.Message}",
                                        "Save error", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    End Try
                End If
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Separates two kinds of failure. A file that cannot be read is rethrown as an IOException,
    ''' which ends the import. Text that fails JSON parsing returns (Nothing, exception) so the
    ''' caller can try the legacy format.
    ''' </summary>
    Private Function GetNewImport(fn As String) As (GraphStyleDefinition, Exception)
        Dim json As String
        Try
            json = File.ReadAllText(fn)
        Catch ex As Exception
            Throw New IOException("Failed to read the file.", ex)
        End Try

        Try
            Return (JsonConvert.DeserializeObject(Of GraphStyleDefinition)(json), Nothing)
        Catch ex As Exception
            Return (Nothing, ex)
        End Try
    End Function

    Private Function ImportLegacy(fn As String) As (GraphStyleDefinition, Exception)
        Try
            Using fs = File.OpenRead(fn)
                ' DTD processing is prohibited and no resolver is set, so the reader neither
                ' expands DTDs nor fetches external resources.
                Dim settings As New System.Xml.XmlReaderSettings() With {
                    .DtdProcessing = System.Xml.DtdProcessing.Prohibit,
                    .XmlResolver = Nothing
                }
                Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(fs, settings)
                    ' Legacy files hold a serialized ImpedancePlotStyle, which GraphStyleConverter
                    ' turns into a GraphStyleDefinition.
                    Dim xml As New System.Xml.Serialization.XmlSerializer(GetType(ImpedanceGraphing.GraphStyle.ImpedancePlotStyle))
                    Dim ps = xml.Deserialize(reader)
                    If ps Is Nothing Then
                        Return (Nothing, New FormatException("Could not deserialize style"))
                    End If

                    Dim pscast As ImpedanceGraphing.GraphStyle.ImpedancePlotStyle = ps
                    Dim converter As New GraphStyleConverter()
                    Dim newStyle = converter.ConvertStyle(pscast)
                    ' The prefix marks converted styles in the list.
                    newStyle.Name = $"[Legacy] {newStyle.Name}"
                    Return (newStyle, Nothing)
                End Using
            End Using
        Catch ex As InvalidOperationException
            Return (Nothing, ex)
        Catch ex As Exception
            Throw New IOException("Failed to read the file.", ex)
        End Try
    End Function

    Private Sub ExportStyle(style As GraphStyleDefinition)
        Using sfd As New SaveFileDialog()
            sfd.Filter = "LanteTix Styles|*.rxstyle|All files|*.*"
            If sfd.ShowDialog(ParentForm) = DialogResult.OK Then
                Dim fn As String = sfd.FileName

                Try
                    ' Writes the style as JSON, the same format GetNewImport reads back. Errors
                    ' are shown to the user rather than rethrown.
                    Dim json As String = JsonConvert.SerializeObject(style)
                    File.WriteAllText(fn, json)
                Catch ex As Exception
                    MessageBox.Show(ParentForm, $"Failed to export the file: {ex.Message}", "Export error",
                                    MessageBoxButtons.OK, MessageBoxIcon.Warning)
                End Try
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Activates the style by ID in the provider and then notifies listeners. The caller repaints
    ''' the grid so the green highlight moves to the new row.
    ''' </summary>
    Private Sub ApplyStyle(style As GraphStyleDefinition)
        styleProv.ActivateStyle(style.UniqueID)
        OnStyleApplied(New StyleAppliedEventArgs(style.UniqueID))
    End Sub

    Private Sub BtnAddStyle_Click(sender As Object, e As EventArgs) Handles BtnAddStyle.Click
        ' Yes seeds the new style from the default style, No adds the empty definition, and Cancel
        ' adds nothing.
        Dim res As DialogResult = MessageBox.Show(ParentForm, "Do you want to add a set of default styles and assignments?",
                                                  "Add defaults?", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
        If res = DialogResult.Cancel Then
            Return
        End If

        AddNewStyle(res = DialogResult.Yes)
    End Sub

    Private Sub BtnDuplicate_Click(sender As Object, e As EventArgs) Handles BtnDuplicate.Click
        Dim sel As GraphStyleDefinition = GetSelectedStyle()
        If sel Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to duplicate from the list.",
                            "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        DuplicateStyle(sel)
    End Sub

    Private Sub BtnEditStyle_Click(sender As Object, e As EventArgs) Handles BtnEditStyle.Click
        Dim sel As GraphStyleDefinition = GetSelectedStyle()
        If sel Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to edit from the list.",
                            "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If sel.IsPremade Then
            MessageBox.Show(ParentForm, "Editing a premade style is not allowed. Please duplicate the style first.",
                            "Can't edit premade style", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        EditStyle(sel)
    End Sub

    Private Sub BtnDelete_Click(sender As Object, e As EventArgs) Handles BtnDelete.Click
        Dim sel As GraphStyleDefinition = GetSelectedStyle()
        If sel Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to delete from the list.",
                            "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If sel.IsPremade Then
            MessageBox.Show(ParentForm, "Deleting a premade style is not allowed.",
                            "Can't delete premade style", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' Deletion is refused for the active style as well as for premade ones, and the user is
        ' asked to confirm only after both checks pass.
        If sel.UniqueID = styleProv.ActiveStyle.UniqueID Then
            MessageBox.Show(ParentForm, "Deleting the currently active style is not allowed.",
                            "Can't delete active style", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim dres As DialogResult = MessageBox.Show(ParentForm, $"Do you want to delete the style '{sel.Name}'?",
                                                   "Confirm delete", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If dres <> DialogResult.Yes Then
            Return
        End If

        DeleteStyle(sel)
    End Sub

    Private Sub BtnImport_Click(sender As Object, e As EventArgs) Handles BtnImport.Click
        ImportStyle()
    End Sub

    Private Sub BtnExport_Click(sender As Object, e As EventArgs) Handles BtnExport.Click
        Dim sel As GraphStyleDefinition = GetSelectedStyle()
        If sel Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to export from the list.",
                            "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ExportStyle(sel)
    End Sub

    Private Sub BtnApply_Click(sender As Object, e As EventArgs) Handles BtnApply.Click
        Dim sel As GraphStyleDefinition = GetSelectedStyle()
        If sel Is Nothing Then
            MessageBox.Show(ParentForm, "Please select a style to apply from the list.",
                            "No style selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ApplyStyle(sel)
        MarkedDGV1.Refresh() ' Update background color of active style
    End Sub

    ''' <summary>
    ''' Acts on the selected row rather than on e.RowIndex; with single selection, the clicked row
    ''' is normally the selected one. Premade styles get the same refusal as from the Edit button,
    ''' and nothing happens when no row is selected.
    ''' </summary>
    Private Sub MarkedDGV1_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles MarkedDGV1.CellDoubleClick
        Dim sel As GraphStyleDefinition = GetSelectedStyle()
        If Not sel Is Nothing AndAlso sel.IsPremade Then
            MessageBox.Show(ParentForm, "Editing a premade style is not allowed. Please duplicate the style first.",
                            "Can't edit premade style", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If Not sel Is Nothing Then
            EditStyle(sel)
        End If
    End Sub

End Class
End Namespace
