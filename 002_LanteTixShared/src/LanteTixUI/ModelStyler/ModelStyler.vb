' A user control for choosing an equivalent-circuit model and editing how its chain and each
' element are drawn, with a live preview. Either Setup overload stores the provider and library
' paths, takes or parses the starting chain, hands it to the preview and rebuilds the element
' list; picking a model in the builder dialog follows the same path. The list starts with a
' placeholder entry for chain-wide settings, followed by the chain's elements. Selecting an entry
' wraps the chain or that element in an editable style shown in the property grid, and each grid
' edit is written back before the preview redraws. Provider is only assigned in Setup, so Setup
' must run before the model builder is used.
Imports quasaNia.EquivalentCircuitv2

Namespace LanteTixUI.ModelStyler
Public Class ModelStyler
    Private Provider As clsChainProvider

    ''' <summary>
    ''' Stays Nothing until Setup receives a start circuit or the builder dialog returns a model,
    ''' which is why the menu handlers check it first.
    ''' </summary>
    Private CurrentChain As Chain
    ''' <summary>
    ''' Bound to ListBox1. Index 0 is always a DummyChainElement standing for the chain-wide
    ''' settings, and the chain's own elements follow it.
    ''' </summary>
    Private CurrentElements As List(Of CircuitElement)
    Private SelectedElement As CircuitElement
    ''' <summary>
    ''' After a selection, at most one of CurrentStyle and CurrentChainStyle is set. The grid
    ''' handler and the menu handlers check which one is non-Nothing to decide whether the chain or
    ''' an element is being edited.
    ''' </summary>
    Private CurrentStyle As EditableStyle
    Private CurrentChainStyle As EditableChainStyle

    Private BuiltInLibraryPath As String
    Private UserLibraryPath As String

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' An empty or Nothing StartCircuit leaves no model loaded. Otherwise the string is parsed by
    ''' the provider and also shown as the label text.
    ''' </summary>
    Public Sub Setup(Provider As clsChainProvider, StartCircuit As String, BuiltInLibraryPath As String, UserLibraryPath As String)
        EquivalentCircuitPreview1.Provider = Provider
        Me.Provider = Provider
        Me.BuiltInLibraryPath = BuiltInLibraryPath
        Me.UserLibraryPath = UserLibraryPath

        If String.IsNullOrEmpty(StartCircuit) = False Then
            CurrentChain = Provider.ChainFromString(StartCircuit)
            EquivalentCircuitPreview1.ChainOverride = CurrentChain
            EquivalentCircuitPreview1.RefreshImage()

            lblSelectedCircuit.Text = StartCircuit
            RefreshElementList()

        End If
    End Sub

    ''' <summary>
    ''' Uses the given chain object directly instead of parsing a string, and labels it with its
    ''' ToString.
    ''' </summary>
    Public Sub Setup(Provider As clsChainProvider, StartCircuit As Chain, BuiltInLibraryPath As String, UserLibraryPath As String)
        EquivalentCircuitPreview1.Provider = Provider
        Me.Provider = Provider
        Me.BuiltInLibraryPath = BuiltInLibraryPath
        Me.UserLibraryPath = UserLibraryPath

        If StartCircuit IsNot Nothing Then
            CurrentChain = StartCircuit
            EquivalentCircuitPreview1.ChainOverride = CurrentChain
            EquivalentCircuitPreview1.RefreshImage()

            lblSelectedCircuit.Text = StartCircuit.ToString

            RefreshElementList()
        End If
    End Sub

    Private Sub btnSelectCircuit_Click(sender As Object, e As EventArgs) Handles btnSelectCircuit.Click
        Using builder As New quasaNia.EquivalentCircuitv2.ModelBuilder.ModelBuilder()
            builder.Setup(Provider, BuiltInLibraryPath, UserLibraryPath)

            Using frm As New Form()
                ' Scales the dialog size for screen DPI. At 120 DPI dpiScale is 1.25, so 569 x 675
                ' becomes 711 x 844.
                Dim dpiScale As Single = 1.0F
                ' The 1x1 bitmap only exists to obtain a Graphics object from which the screen DPI
                ' can be read.
                Using b As Bitmap = New Bitmap(1, 1)

                    Using g As Graphics = Graphics.FromImage(b)
                        dpiScale = g.DpiX / 96.0F
                    End Using
                End Using

                frm.Size = New Size(CInt(569 * dpiScale), CInt(675 * dpiScale))
                ' The dialog borrows its icon and colors from the hosting form, so this requires
                ' the control to sit on a form.
                frm.Icon = ParentForm.Icon
                frm.ForeColor = ParentForm.ForeColor
                frm.BackColor = ParentForm.BackColor
                frm.StartPosition = FormStartPosition.CenterParent
                frm.Text = "Build a model"
                frm.Controls.Add(builder)
                builder.Dock = DockStyle.Fill

                ' On Cancel the method returns before CurrentChain is touched, so the previous
                ' model and its styles stay in place; the Using blocks still dispose the form and
                ' the builder.
                If frm.ShowDialog(ParentForm) = DialogResult.Cancel Then
                    Return
                End If

                ' builder.Model is a model string, handled by the same steps as the string
                ' overload of Setup.
                CurrentChain = Provider.ChainFromString(builder.Model)
                EquivalentCircuitPreview1.ChainOverride = CurrentChain
                EquivalentCircuitPreview1.RefreshImage()

                lblSelectedCircuit.Text = builder.Model
                RefreshElementList()
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Detaches the selection handler while the DataSource is cleared and rebound, because
    ''' rebinding raises SelectedIndexChanged against a half-built list. UpdateListboxSelection is
    ''' then called directly, so the grid is filled even when setting the index raises no change
    ''' event.
    ''' </summary>
    Private Sub RefreshElementList()
        WireListbox(False)

        ListBox1.DataSource = Nothing
        PropertyGrid1.SelectedObject = Nothing

        CurrentElements = New List(Of CircuitElement)
        CurrentElements.Add(New DummyChainElement())
        ' Every caller assigns CurrentChain just before calling here.
        CurrentElements.AddRange(CurrentChain.GetAllElements())

        ListBox1.DataSource = CurrentElements
        ListBox1.DisplayMember = "InCircuitName"

        WireListbox(True)

        ' The placeholder guarantees at least one item, so index 0, the general settings, is
        ' normally what gets selected.
        ListBox1.SelectedIndex = If(ListBox1.Items.Count > 0, 0, -1)
        UpdateListboxSelection()
    End Sub

    ''' <summary>
    ''' Callers pair a False call with a later True call, so the handler is attached only once; two
    ''' True calls in a row would attach it twice.
    ''' </summary>
    Private Sub WireListbox(Enabled As Boolean)
        If Enabled Then
            AddHandler ListBox1.SelectedIndexChanged, AddressOf ListboxSelectionChanged
        Else
            RemoveHandler ListBox1.SelectedIndexChanged, AddressOf ListboxSelectionChanged
        End If
    End Sub

    Private Sub ListboxSelectionChanged(sender As Object, e As EventArgs)
        ' The grid handler is detached here and re-attached at the end of UpdateListboxSelection,
        ' so the newly selected object is not written back while the grid is being swapped.
        RemoveHandler PropertyGrid1.PropertyValueChanged, AddressOf PropertyGridChanged

        UpdateListboxSelection()
    End Sub

    Private Sub UpdateListboxSelection()
        If ListBox1.SelectedItem Is Nothing Then
            PropertyGrid1.SelectedObject = Nothing
            PropertyGrid1.Enabled = False
            lblSelectedElement.Text = "No element selected."
            Return
        End If

        SelectedElement = ListBox1.SelectedItem

        ' An exact type comparison, so only the placeholder itself selects the chain-wide
        ' settings.
        If SelectedElement.GetType Is GetType(DummyChainElement) Then
            CurrentStyle = Nothing

            ' A new editable style is built from the chain on every selection. Grid edits reach
            ' the chain only through SetToChain in PropertyGridChanged.
            CurrentChainStyle = EditableChainStyle.FromChain(CurrentChain)
            PropertyGrid1.SelectedObject = CurrentChainStyle
            PropertyGrid1.Enabled = True

            lblSelectedElement.Text = "General settings"
        Else
            lblSelectedElement.Text = SelectedElement.InCircuitName

            CurrentStyle = EditableStyle.FromElement(SelectedElement)
            CurrentChainStyle = Nothing
            PropertyGrid1.SelectedObject = CurrentStyle
            PropertyGrid1.Enabled = True
        End If

        ' Removing before adding keeps exactly one subscription. The menu handlers call this
        ' method repeatedly without passing through ListboxSelectionChanged, and without the
        ' removal each call would make one edit apply several times.
        RemoveHandler PropertyGrid1.PropertyValueChanged, AddressOf PropertyGridChanged
        AddHandler PropertyGrid1.PropertyValueChanged, AddressOf PropertyGridChanged

    End Sub

    ''' <summary>
    ''' Writes the whole edited style object back to its target, not just the changed property, and
    ''' then redraws. The element path passes False, while spreading styles passes True.
    ''' </summary>
    Private Sub PropertyGridChanged(sender As Object, e As EventArgs)
        If CurrentChainStyle IsNot Nothing Then
            CurrentChainStyle.SetToChain(CurrentChain)
        Else
            CurrentStyle.SetToElement(SelectedElement, False)
        End If

        EquivalentCircuitPreview1.RefreshImage()
    End Sub

    ''' <summary>
    ''' Each group box is given the color directly, in addition to the control itself.
    ''' </summary>
    Public Sub ApplyForeColor(color As Color)
        GroupBox1.ForeColor = color
        GroupBox2.ForeColor = color
        GroupBox3.ForeColor = color
        GroupBox4.ForeColor = color
        Me.ForeColor = color
    End Sub

    Private Sub btnSpreadStyles_Click(sender As Object, e As EventArgs) Handles btnSpreadStyles.Click
        ContextMenuStrip1.Show(MousePosition)
    End Sub

    ''' <summary>
    ''' Copies the style of the selected element onto every real element, including the selected
    ''' one, and then redraws once.
    ''' </summary>
    Private Sub StylesFromThisElementToAllToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StylesFromThisElementToAllToolStripMenuItem.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        ' The chain-wide style cannot be spread to elements, so the placeholder must not be the
        ' selection.
        If CurrentChainStyle IsNot Nothing Then
            MessageBox.Show(Me, "Please select a circuit element instead of the general chain settings.", "No element selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        For Each element In CurrentElements
            If element.GetType IsNot GetType(DummyChainElement) Then
                CurrentStyle.SetToElement(element, True)
            End If
        Next

        EquivalentCircuitPreview1.RefreshImage()
    End Sub

    ''' <summary>
    ''' Sets every element's tint to the chain's cable color.
    ''' </summary>
    Private Sub ElementTintsToCableColorToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElementTintsToCableColorToolStripMenuItem.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim style = CurrentChain.ChainStyles

        For Each element In CurrentElements
            If element.GetType IsNot GetType(DummyChainElement) Then
                element.TintColor = style.CableColor
            End If
        Next

        ' Rebuilds the editable style for the current selection, so the grid shows the new values
        ' instead of the old ones.
        UpdateListboxSelection()
        EquivalentCircuitPreview1.RefreshImage()
    End Sub

    ''' <summary>
    ''' Copies each element's tint into its own description font color.
    ''' </summary>
    Private Sub DescriptionColorsToElementTintsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DescriptionColorsToElementTintsToolStripMenuItem.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        For Each element In CurrentElements
            If element.GetType IsNot GetType(DummyChainElement) Then
                element.ElementStyles.DescriptionFontColor = element.TintColor
            End If
        Next

        UpdateListboxSelection()
        EquivalentCircuitPreview1.RefreshImage()

    End Sub

    ''' <summary>
    ''' The reverse of the previous action: each element's description font color becomes its tint.
    ''' </summary>
    Private Sub ElementsTintsToDescriptionColorsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ElementsTintsToDescriptionColorsToolStripMenuItem.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        For Each element In CurrentElements
            If element.GetType IsNot GetType(DummyChainElement) Then
                element.TintColor = element.ElementStyles.DescriptionFontColor
            End If
        Next

        UpdateListboxSelection()
        EquivalentCircuitPreview1.RefreshImage()
    End Sub

    Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
        EquivalentCircuitPreview1.ShowExporter()
    End Sub

    ''' <summary>
    ''' After confirmation, replaces the chain styles and every list entry's styles with new default
    ''' objects and sets each tint to Transparent. Unlike the other loops, this one does not skip
    ''' the placeholder.
    ''' </summary>
    Private Sub btnSetDefaults_Click(sender As Object, e As EventArgs) Handles btnSetDefaults.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If MessageBox.Show(Me, "Discard all changes and reset to default?", "Confirm reset to default", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then

            CurrentChain.ChainStyles = New ChainStyles()
            For Each element In CurrentElements
                element.TintColor = Color.Transparent
                element.ElementStyles = New ElementStyles
            Next

            UpdateListboxSelection()
            EquivalentCircuitPreview1.RefreshImage()
        End If
    End Sub

    ''' <summary>
    ''' Saves the chain together with the selected element's styles, so an element must be selected
    ''' rather than the general settings.
    ''' </summary>
    Private Sub SaveStyleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles SaveStyleToolStripMenuItem.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        If CurrentChainStyle IsNot Nothing Then
            MessageBox.Show(Me, "Please select a circuit element you wish to store the styles of.", "No element selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Dim store = StorableStyle.FromChain(CurrentChain, SelectedElement)

        Using sfd As New SaveFileDialog()
            sfd.Filter = "Model style files|*.rxmstyle"

            If sfd.ShowDialog(Me) = DialogResult.OK Then
                Dim fileName = sfd.FileName

                Try
                    Dim xml As New System.Xml.Serialization.XmlSerializer(GetType(StorableStyle))
                    ' File.Create overwrites an existing file of the same name. Any I/O or
                    ' serialization error is shown in the message box below.
                    Using FileWriter As System.IO.FileStream = System.IO.File.Create(fileName)
                        xml.Serialize(FileWriter, store)
                    End Using

                    MessageBox.Show(Me, "Style saved successfully!", "Done.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Catch ex As Exception
                    MessageBox.Show(Me, "Could not save the style: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End Using

    End Sub

    ''' <summary>
    ''' The loaded style is applied to the chain and then to every list entry, including the
    ''' placeholder.
    ''' </summary>
    Private Sub LoadStyleToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles LoadStyleToolStripMenuItem.Click
        If CurrentChain Is Nothing Then
            MessageBox.Show(Me, "Please select a model first.", "No model selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If

        Using dlg As New OpenFileDialog()
            dlg.Multiselect = False
            dlg.Filter = "Model style files|*.rxmstyle"

            If dlg.ShowDialog(Me) = DialogResult.OK Then
                Dim fileName = dlg.FileName

                Try
                    Dim xml As New System.Xml.Serialization.XmlSerializer(GetType(StorableStyle))
                    Using FileReader As System.IO.FileStream = System.IO.File.OpenRead(fileName)
                        ' With DTDs prohibited and no resolver, the reader refuses DTDs and does
                        ' not fetch external resources named in the file.
                        Dim readerSettings As New System.Xml.XmlReaderSettings With {.DtdProcessing = System.Xml.DtdProcessing.Prohibit, .XmlResolver = Nothing}
                        Dim store As Object
                        Using reader As System.Xml.XmlReader = System.Xml.XmlReader.Create(FileReader, readerSettings)
                            store = xml.Deserialize(reader)
                        End Using

                        ' A Nothing result gets the unknown-format message. An unreadable file or
                        ' XML that does not match StorableStyle makes Deserialize throw, which
                        ' reaches the Catch instead.
                        If store IsNot Nothing Then

                            ' The serializer was created for StorableStyle, so a non-Nothing
                            ' result is always of that type.
                            Dim loadedStyle = DirectCast(store, StorableStyle)
                            loadedStyle.SetTo(CurrentChain)

                            For Each element In CurrentElements
                                loadedStyle.SetTo(element)
                            Next

                            UpdateListboxSelection()
                            EquivalentCircuitPreview1.RefreshImage()

                            MessageBox.Show(Me, "Style loaded successfully!", "Done.", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show(Me, "Could not load the style, due to an unknown format.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        End If
                    End Using

                Catch ex As Exception
                    MessageBox.Show(Me, "Could not load the style: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Try

            End If
        End Using

    End Sub

    ''' <summary>
    ''' Opens the save/load menu at the cursor's screen position.
    ''' </summary>
    Private Sub btnFile_Click(sender As Object, e As EventArgs) Handles btnFile.Click
        ContextMenuStrip2.Show(MousePosition)
    End Sub
End Class
End Namespace
