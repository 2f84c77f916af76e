' A two-page export dialog. On the first page the user picks an exporter, shown as a radio button.
' btnNext pulls the data through the delegate given to Initialize, fills the content list and
' switches to the second page. There, the finish buttons run DoExport, which builds TabbedExporter
' instances that write to the clipboard, to one file, or to a numbered series of files. The
' header, column-title, number-format and scientific options live in properties that mirror the
' menu check marks. They are copied into shared Last* fields on every export and restored in
' HandleShown, so later dialogs in the same process reuse them. Save and Load keep per-exporter
' content choices in the settings, keyed by exporter name.
Imports quasaNia.FileHandling
Imports quasaNia.GeneralTools
Imports LanteTix_Shared.ExporterBase

Public Class ExportInterface
    Inherits LanteTixUI.RxBaseForm3

    ''' <summary>
    ''' Supplies the object to export when Next is clicked; returning Nothing leaves the dialog on
    ''' the first page without a message.
    ''' </summary>
    Public Delegate Function deleGetData() As Object
    Private Enum Exportmode As Integer
        ToClipboard
        ToFile
        ToMultiFile
    End Enum
    ''' <summary>
    ''' Shared across all instances: written at the start of every DoExport call and read back in
    ''' HandleShown, so they live only for the process and are not written to My.Settings.
    ''' </summary>
    Private Shared LastForceScientific As Boolean = False
    Private Shared LastNumberFormat As enDecimalFormat = enDecimalFormat.System
    Private Shared LastExcludeColumnTitles As Boolean
    Private Shared LastExcludeHeader As Boolean

    ''' <summary>
    ''' The property setters used here also set the menu check marks, so menu and fields start in
    ''' step before HandleShown overwrites them with the Last* values.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        ' The button images are cleared because btnSave_Paint and btnLoad_Paint draw the icons
        ' themselves.
        btnLoad.Image = Nothing
        btnSave.Image = Nothing
        ExcludeColumnTitles = False
        ExcludeHeader = False
        NumberFormat = ExporterBase.enDecimalFormat.System
        ForceScientific = False
        ' The number-format submenu is its own dropdown, so its Closing event is routed to the
        ' same handler; this keeps the submenu open when one of its items is clicked.
        AddHandler NumberFormatToolStripMenuItem.DropDown.Closing, AddressOf cmsOptions_Closing
    End Sub

    Private GetDataFunction As deleGetData
    Private FunctionSymbols As Dictionary(Of String, List(Of FormulaSymbol))
    ''' <summary>
    ''' Must run before the first page is used, because btnNext_Click invokes GetDataFunction and
    ''' FillWithInformation passes FunctionSymbols to the content list.
    ''' </summary>
    Public Sub Initialize(ByVal Exports As List(Of ExporterBase), ByVal GetData As deleGetData, ByVal FunctionSymbols As Dictionary(Of String, List(Of FormulaSymbol)))
        GetDataFunction = GetData

        LoadExporters(Exports)
        Me.FunctionSymbols = FunctionSymbols

    End Sub

    ''' <summary>
    ''' Shown fires after ShowExportContents has already filled the second page, so the restored
    ''' options apply to both entry paths.
    ''' </summary>
    Private Sub HandleShown(sender As Object, e As EventArgs) Handles Me.Shown
        If (My.Settings.DoUpgrade) Then
            My.Settings.Upgrade()
            ' Avoid repetitive resets
            My.Settings.DoUpgrade = False
            My.Settings.Save()
        End If
        cbLoadFurtherSettings.Checked = My.Settings.LoadFurtherSettings

        ' These assignments override the constructor defaults with the options of the previous
        ' export in this process.
        ForceScientific = LastForceScientific
        NumberFormat = LastNumberFormat
        ExcludeColumnTitles = LastExcludeColumnTitles
        ExcludeHeader = LastExcludeHeader

    End Sub

    Private _ExcludeHeader As Boolean
    ''' <summary>
    ''' Each option property is the single place that updates both the backing field and its menu
    ''' check mark; the MouseDown handlers and PerformLoad go through these setters.
    ''' </summary>
    Public Property ExcludeHeader As Boolean
        Set(ByVal value As Boolean)
            _ExcludeHeader = value
            ExcludeHeaderToolStripMenuItem.Checked = value
        End Set
        Get
            Return _ExcludeHeader
        End Get
    End Property

    Private _ExcludeColumnTitles As Boolean
    Public Property ExcludeColumnTitles As Boolean
        Set(ByVal value As Boolean)
            _ExcludeColumnTitles = value
            ExcludeColumnTitlesToolStripMenuItem.Checked = value
        End Set
        Get
            Return _ExcludeColumnTitles
        End Get
    End Property

    Private _NumberFormat As ExporterBase.enDecimalFormat
    Public Property NumberFormat As ExporterBase.enDecimalFormat
        Set(ByVal value As ExporterBase.enDecimalFormat)
            _NumberFormat = value
            ' Exactly one of the three format items ends up checked for these three values; any
            ' other value leaves all three unchecked.
            SystemDefaultToolStripMenuItem.Checked = value = enDecimalFormat.System
            EnUS1141E1ToolStripMenuItem.Checked = value = enDecimalFormat.US
            DeDE1141E1ToolStripMenuItem.Checked = value = enDecimalFormat.DE
        End Set
        Get
            Return _NumberFormat
        End Get
    End Property

    Private _ForceScientific As Boolean
    Public Property ForceScientific As Boolean
        Set(ByVal value As Boolean)
            _ForceScientific = value
            ForceScientificFormatToolStripMenuItem.Checked = value
        End Set
        Get
            Return _ForceScientific
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the selector panel. Old buttons are removed from the last index down so the
    ''' remaining indices stay valid, and each one is disposed. Only exporters with
    ''' IsUsableFromInterface get a button. For example, with three exporters where the second is
    ''' unusable, the first gets pos 0 and is checked, and the third gets pos 1. If none is usable,
    ''' the panel stays empty and Next does nothing.
    ''' </summary>
    Public Sub LoadExporters(ByVal Exports As List(Of ExporterBase))
        For i As Integer = flpAvailableExporters.Controls.Count - 1 To 0 Step -1
            Dim ctrl As Control = flpAvailableExporters.Controls.Item(i)
            flpAvailableExporters.Controls.RemoveAt(i)
            ctrl.Dispose()
        Next

        Dim pos As Integer = 0
        For Each Exporter As ExporterBase In Exports
            If Exporter.IsUsableFromInterface Then
                Dim rbAdd As New RadioButton
                rbAdd.Text = Exporter.Name
                rbAdd.Font = New Font("Microsoft Sans Serif", 12.0!)
                rbAdd.AutoSize = True
                rbAdd.Tag = Exporter
                flpAvailableExporters.Controls.Add(rbAdd)
                ' The handler is attached before Checked is set, so checking the first button
                ' already fills lblDescription.
                AddHandler rbAdd.CheckedChanged, AddressOf HandleCheckedChanged
                If pos = 0 Then
                    rbAdd.Checked = True
                End If
                pos += 1
            End If
        Next

    End Sub

    ''' <summary>
    ''' CheckedChanged fires both for the button losing its check and the one gaining it; only the
    ''' gaining button updates the description.
    ''' </summary>
    Private Sub HandleCheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Dim rb As RadioButton = DirectCast(sender, RadioButton)
        If rb.Checked Then
            ' Button has been checked
            lblDescription.Text = DirectCast(rb.Tag, ExporterBase).Description
        Else
            ' Button has been unchecked; nothing to do
            Return
        End If

    End Sub

    Private selectedExporter As ExporterBase
    Private selectedData As Object
    Private Sub btnNext_Click(sender As Object, e As EventArgs) Handles btnNext.Click
        selectedExporter = Nothing
        For Each Selector As Control In flpAvailableExporters.Controls
            ' The cast relies on the panel holding only the RadioButtons created in LoadExporters.
            If DirectCast(Selector, RadioButton).Checked Then
                selectedExporter = DirectCast(Selector.Tag, ExporterBase)
            End If
        Next

        If selectedExporter IsNot Nothing Then
            ' The data is fetched anew on every Next click, so going back and forward again picks
            ' up the current state of the caller.
            selectedData = GetDataFunction.Invoke()
            If selectedData IsNot Nothing Then
                FillWithInformation(selectedData, selectedExporter)
                ExportContentList1.SubTitle = selectedExporter.Description
                tcOuter.SelectTab(1)
            End If

        End If

    End Sub
    ''' <summary>
    ''' Asks the exporter which contents it can offer for this data and hands them to the content
    ''' list. It also records exporter and data, which the finish buttons and Save/Load read later.
    ''' </summary>
    Public Sub FillWithInformation(ByVal Data As Object, ByVal Exporter As ExporterBase)
        Dim Contents As ExporterBase.ContentCollection = Exporter.Contents(Data)
        ExportContentList1.Initialize(Contents, FunctionSymbols)
        btnFinishToMultiFiles.Enabled = Exporter.SupportsMultiFileExport
        selectedExporter = Exporter
        selectedData = Data
    End Sub


    ''' <summary>
    ''' Opens the dialog directly on the second page for a known exporter and data. Back is disabled
    ''' because no exporter list was loaded, and the default symbols replace those normally given to
    ''' Initialize. Using disposes the form once the modal dialog closes.
    ''' </summary>
    Public Shared Sub ShowExportContents(ByVal Parent As IWin32Window, ByVal Data As Object, ByVal Exporter As ExporterBase)
        Using Export As New ExportInterface
            Export.btnFinishBack.Enabled = False
            Export.ExportContentList1.SubTitle = Exporter.Description
            Export.FunctionSymbols = GetDefaultFunctionSymbols()
            Export.FillWithInformation(Data, Exporter)
            Export.tcOuter.SelectTab(1)
            Export.ShowDialog(Parent)
        End Using
    End Sub
    ''' <summary>
    ''' Same as the overload above, but shown without an owner window.
    ''' </summary>
    Public Shared Sub ShowExportContents(ByVal Data As Object, ByVal Exporter As ExporterBase)
        Using Export As New ExportInterface
            Export.btnFinishBack.Enabled = False
            Export.ExportContentList1.SubTitle = Exporter.Description
            Export.FunctionSymbols = GetDefaultFunctionSymbols()
            Export.FillWithInformation(Data, Exporter)
            Export.tcOuter.SelectTab(1)
            Export.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' Builds a new dictionary on every call: a "Base Values" group holding V, the value being
    ''' exported, and a "Physical Constants" group with three constants for use in formulas.
    ''' </summary>
    Public Shared Function GetDefaultFunctionSymbols() As Dictionary(Of String, List(Of FormulaSymbol))
        Dim FunctionSymbols As New Dictionary(Of String, List(Of FormulaSymbol)) From {{"Base Values", New List(Of FormulaSymbol)}}
        FunctionSymbols("Base Values").Add(New FormulaSymbol("V", "The base value to be exported"))
        FunctionSymbols.Add("Physical Constants", New List(Of FormulaSymbol))
        FunctionSymbols("Physical Constants").Add(New FormulaSymbol("e", "The Euler number (2.71828...)"))
        FunctionSymbols("Physical Constants").Add(New FormulaSymbol("pi", "Pi (3.14159...)"))
        FunctionSymbols("Physical Constants").Add(New FormulaSymbol("eps0", "Vacuum permittivity (8.854e-12)"))
        Return FunctionSymbols
    End Function

    ''' <summary>
    ''' The options are stored in the Last* fields first, so they are remembered even when the
    ''' export is then rejected or cancelled.
    ''' </summary>
    Private Sub DoExport(ByVal Mode As Exportmode, ByVal Data As Object, ByVal Exporter As ExporterBase)
        LastForceScientific = ForceScientific
        LastNumberFormat = NumberFormat
        LastExcludeColumnTitles = ExcludeColumnTitles
        LastExcludeHeader = ExcludeHeader
        ' The contents come from the list control, so they reflect the user's exclusions and
        ' formulas, not the exporter's original collection.
        Dim Contents As ContentCollection = Me.ExportContentList1.GetContents
        If Data Is Nothing OrElse Contents.Count = 0 Then
            MessageBox.Show(Me, "No data is available for the export. Please check your selections.", "Export failed.", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return
        End If
        ' Formatting is set on the exporter before GetHeader and GetColumns run, so the generated
        ' values use it.
        Exporter.DecimalFormat = NumberFormat
        Exporter.ForceScientificFormatting = ForceScientific

        ' The header is computed once and reused for every file in multi-file mode.
        Dim Header As List(Of String) = Exporter.GetHeader(Data)
        If Mode <> Exportmode.ToMultiFile Then
            Dim ToClip As Boolean = (Mode = Exportmode.ToClipboard)
            Dim ExportColumns As List(Of TabbedExporter.Column) = Exporter.GetColumns(Data, Contents)

            Dim TT As New TabbedExporter.TabbedExporter
            TT.Columns.AddRange(ExportColumns)
            TT.Header = Header
            TT.IgnoreColumnHeaders = ExcludeColumnTitles
            TT.IgnoreExporterHeader = ExcludeHeader
            ' A failed export gives no message here; only success starts the blink feedback on the
            ' button that was used.
            If TT.DoExport(ToClip) Then
                If ToClip Then
                    BlinkMessage(btnFinishToClip)
                Else
                    BlinkMessage(btnFinishToFile)
                End If
            End If

        Else
            ' Multi-file export

            Using SFD As New SaveFileDialog()
                SFD.Filter = "Text files|*.txt"
                SFD.AddExtension = True
                SFD.DefaultExt = ".txt"

                If SFD.ShowDialog() = Windows.Forms.DialogResult.Cancel Then
                    Exit Sub
                End If

                ' The chosen name is split so files can be named base_index.ext in the chosen
                ' directory.
                Dim Filebase As String = IO.Path.GetFileNameWithoutExtension(SFD.FileName)
                Dim Extension As String = IO.Path.GetExtension(SFD.FileName)
                Dim Directory As String = IO.Path.GetDirectoryName(SFD.FileName)
                Dim FileIndex As Integer = 0
                Dim Success As Boolean = True

                Dim AllExportColumns As List(Of List(Of TabbedExporter.Column)) = Exporter.GetColumnsMultiFile(Data, Contents)
                ' Returning Nothing cancels silently, after the file dialog has already been
                ' answered.
                If AllExportColumns Is Nothing Then Exit Sub
                Dim NumberDigits As Integer = 1
                If AllExportColumns.Count > 0 Then
                    ' Digits = ceiling of log10 of the count, at least 1. For 12 column sets,
                    ' log10(12) = 1.08 rounds up to 2, giving data_00.txt to data_11.txt. For
                    ' exactly 10 sets, log10 = 1, and indices 0 to 9 fit in one digit.
                    NumberDigits = CInt(Math.Max(Math.Ceiling(Math.Log10(AllExportColumns.Count)), 1))
                End If

                Dim FormatString As String = (New String("0"c, NumberDigits))

                ' Pre-check: stops at the first target that already exists, so the user is asked
                ' only once for the whole series.
                For Pos As Integer = 0 To AllExportColumns.Count - 1
                    If IO.File.Exists(IO.Path.Combine(Directory, Filebase & "_" & FileIndex.ToString(FormatString) & Extension)) Then
                        Success = False
                        Exit For
                    End If
                    FileIndex += 1
                Next

                If Not Success Then
                    ' The pattern shown uses the zero format string as a placeholder, for example
                    ' data_00.txt.
                    If MessageBox.Show(Me, "Not all required filenames of the pattern """ & Filebase & "_" & FormatString & Extension & """ are available in the selected path." & vbCrLf & "Do you want to overwrite existing files? Click ""No"" to cancel the export.", "Overwrite existing files?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                        Exit Sub
                    End If
                End If

                ' Do the export
                Success = True
                ' FileIndex is reset because the pre-check loop advanced it; during the export it
                ' always equals Pos.
                FileIndex = 0
                For Pos As Integer = 0 To AllExportColumns.Count - 1
                    Dim ThisFilename As String = IO.Path.Combine(Directory, Filebase & "_" & FileIndex.ToString(FormatString) & Extension)
                    Dim ExportColumns As List(Of TabbedExporter.Column) = AllExportColumns(Pos)

                    Dim TT As New TabbedExporter.TabbedExporter
                    TT.Columns.AddRange(ExportColumns)
                    TT.Header = Header
                    TT.IgnoreColumnHeaders = ExcludeColumnTitles
                    TT.IgnoreExporterHeader = ExcludeHeader
                    ' Each file is written independently, so one failure does not stop the
                    ' remaining files. Success is ANDed, so the blink appears only if every file
                    ' succeeded.
                    Dim SingleFileSuccess As Boolean = TT.DoExport(ThisFilename)

                    Success = Success And SingleFileSuccess
                    FileIndex += 1
                Next

                If Success Then
                    BlinkMessage(btnFinishToMultiFiles)
                End If


            End Using


        End If

    End Sub

    Private Sub btnFinishToFile_Click(sender As Object, e As EventArgs) Handles btnFinishToFile.Click
        DoExport(Exportmode.ToFile, selectedData, selectedExporter)
    End Sub

    Private Sub btnFinishToClip_Click(sender As Object, e As EventArgs) Handles btnFinishToClip.Click
        DoExport(Exportmode.ToClipboard, selectedData, selectedExporter)
    End Sub

    Private Sub btnFinishToMultiFiles_Click(sender As Object, e As EventArgs) Handles btnFinishToMultiFiles.Click
        ' Rechecks the exporter's capability, even though FillWithInformation already set the
        ' button's Enabled state from the same flag.
        If selectedExporter.SupportsMultiFileExport Then
            DoExport(Exportmode.ToMultiFile, selectedData, selectedExporter)
        End If
    End Sub

    Private Sub btnFinishBack_Click(sender As Object, e As EventArgs) Handles btnFinishBack.Click
        ' The exporter list on the first page is still intact, so the user can pick another
        ' exporter and press Next again.
        tcOuter.SelectTab(0)
    End Sub
    ''' <summary>
    ''' tmrBlink alternates ButtonToBlink between red and the form colour on each tick. tmrStopBlink
    ''' ends the effect after its own interval.
    ''' </summary>
    Private Blink As Boolean = True
    Private ButtonToBlink As Button = Nothing
    Private Sub tmrBlink_Tick(sender As Object, e As EventArgs) Handles tmrBlink.Tick
        If Blink Then
            ButtonToBlink.ForeColor = Color.Red
        Else
            ButtonToBlink.ForeColor = Me.ForeColor
        End If
        Blink = Not Blink
    End Sub

    Private Sub tmrStopBlink_Tick(sender As Object, e As EventArgs) Handles tmrStopBlink.Tick
        tmrBlink.Stop()
        tmrStopBlink.Stop()
        ' All three buttons are reset, not only the last one blinked. A button left red or showing
        ' "Export OK" by an earlier, interrupted blink is restored here too.
        btnFinishToClip.ForeColor = Me.ForeColor
        btnFinishToFile.ForeColor = Me.ForeColor
        btnFinishToMultiFiles.ForeColor = Me.ForeColor
        btnFinishToClip.Text = "To Clipboard"
        btnFinishToFile.Text = "To File"
        ' CR+LF splits the caption onto two lines.
        btnFinishToMultiFiles.Text = "To Multiple" & Chr(13) & Chr(10) & "Files"
    End Sub

    ''' <summary>
    ''' Restarting both timers gives each successful export a full blink period, even if a previous
    ''' blink is still running.
    ''' </summary>
    Private Sub BlinkMessage(ByVal Which As Button)

        Blink = True
        ButtonToBlink = Which
        ButtonToBlink.Text = "Export OK"
        tmrBlink.Stop()
        tmrStopBlink.Stop()
        tmrBlink.Start()
        tmrStopBlink.Start()

    End Sub

    Private Sub ExportInterface_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        My.Settings.LoadFurtherSettings = cbLoadFurtherSettings.Checked
        My.Settings.Save()

        ' Reactivating the owner returns focus to the calling window after the dialog closes.
        If Owner IsNot Nothing Then
            Owner.Activate()
        End If
    End Sub

    Private Sub btnSave_Paint(sender As Object, e As PaintEventArgs) Handles btnSave.Paint
        ' Draws the 24x24 icon unscaled, 2 pixels in from the corner, in place of the cleared
        ' Image.
        e.Graphics.DrawImageUnscaled(My.Resources.Save24x24, New Point(2, 2))
    End Sub

    Private Sub btnLoad_Paint(sender As Object, e As PaintEventArgs) Handles btnLoad.Paint
        e.Graphics.DrawImageUnscaled(My.Resources.Open24x24, New Point(2, 2))
    End Sub

    ''' <summary>
    ''' Replaces the stored entry for the selected exporter: it loads all entries, removes the first
    ''' entry with a matching name, and appends a new one. Per content, only Identifier, Exclude and
    ''' Formula are kept. HasExtendedInfos marks the entry as carrying the four options, which
    ''' PerformLoad checks before applying them.
    ''' </summary>
    Private Sub PerformSave()
        ' Load list for current exporter, if any
        Dim Serializations As List(Of ContentSerializationCollection) = ContentSerializationCollection.LoadFromSettings
        If Serializations Is Nothing Then Serializations = New List(Of ContentSerializationCollection)
        ' Depends on selectedExporter, which is set only once the second page has been filled.
        Dim ExistingEntry As ContentSerializationCollection = (From S As ContentSerializationCollection In Serializations Where S.ExporterName = selectedExporter.Name).FirstOrDefault
        If ExistingEntry IsNot Nothing Then Serializations.Remove(ExistingEntry)

        Dim NewEntry As New ContentSerializationCollection
        NewEntry.ExporterName = selectedExporter.Name
        NewEntry.ExcludeColumnTitles = ExcludeColumnTitles
        NewEntry.ExcludeHeaders = ExcludeHeader
        NewEntry.Numberformat = NumberFormat
        NewEntry.ForceScientificFormat = ForceScientific
        NewEntry.HasExtendedInfos = True

        Dim CurrentContents As ExporterBase.ContentCollection = ExportContentList1.GetContents
        For Each Content As ExporterBase.Content In CurrentContents
            Dim NewSerialization As New SerializableContent
            NewSerialization.Identifier = Content.Identifier
            NewSerialization.Exclude = Content.Exclude
            NewSerialization.Formula = Content.Formula
            NewEntry.Contents.Add(NewSerialization)
        Next

        Serializations.Add(NewEntry)

        ' Save list
        ContentSerializationCollection.SaveToSettings(Serializations)

        ' Notify
        ShowMessage("Saved.")

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        PerformSave()
    End Sub

    ''' <summary>
    ''' Looks up the entry by exporter name. The content choices are always applied. The four
    ''' options are applied only when the entry has extended infos and the "load further settings"
    ''' box is checked.
    ''' </summary>
    Private Sub PerformLoad()
        ' Load list for current exporter, if any
        Dim Serializations As List(Of ContentSerializationCollection) = ContentSerializationCollection.LoadFromSettings
        If Serializations Is Nothing Then Serializations = New List(Of ContentSerializationCollection)
        Dim ExistingEntry As ContentSerializationCollection = (From S As ContentSerializationCollection In Serializations Where S.ExporterName = selectedExporter.Name).FirstOrDefault

        If ExistingEntry IsNot Nothing Then
            ExportContentList1.ApplyLoadedContents(ExistingEntry.Contents)
            If ExistingEntry.HasExtendedInfos AndAlso cbLoadFurtherSettings.Checked Then
                ExcludeColumnTitles = ExistingEntry.ExcludeColumnTitles
                ExcludeHeader = ExistingEntry.ExcludeHeaders
                ForceScientific = ExistingEntry.ForceScientificFormat
                NumberFormat = ExistingEntry.Numberformat
            End If
            ShowMessage("Loaded.")
        Else
            ' A dialog is shown here, unlike the transient label used for success.
            MessageBox.Show(Me, "No settings for this type of exporter have been saved yet.", "No settings found", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If


    End Sub

    Private Sub btnLoad_Click(sender As Object, e As EventArgs) Handles btnLoad.Click
        PerformLoad()
    End Sub

    ''' <summary>
    ''' Marshals to the UI thread when needed. The hide timer is restarted, so each message stays
    ''' visible for a full interval even when messages follow each other quickly.
    ''' </summary>
    Private Sub ShowMessage(ByVal Message As String)
        If Me.InvokeRequired Then
            Me.Invoke(Sub() ShowMessage(Message))
        Else
            tmrHideMessage.Stop()
            lblSaveStatus.Text = Message
            lblSaveStatus.Visible = True
            tmrHideMessage.Start()
        End If
    End Sub

    Private Sub tmrHideMessage_Tick(sender As Object, e As EventArgs) Handles tmrHideMessage.Tick
        lblSaveStatus.Visible = False

    End Sub

    Private Sub btnSettings_Click(sender As Object, e As EventArgs) Handles btnSettings.Click
        ' The location is relative to btnSettings, so a mouse click opens the menu where the button
        ' was clicked; a keyboard click opens it below the button.
        Dim MenuPos As Point = If(TypeOf e Is MouseEventArgs, DirectCast(e, MouseEventArgs).Location, New Point(0, btnSettings.Height))
        cmsOptions.Show(btnSettings, MenuPos)
    End Sub

    ''' <summary>
    ''' The toggles react to MouseDown only, so only mouse presses change these options. The Closing
    ''' handler keeps the menu open afterwards.
    ''' </summary>
    Private Sub ExcludeHeaderToolStripMenuItem_MouseDown(sender As Object, e As EventArgs) Handles ExcludeHeaderToolStripMenuItem.MouseDown
        ExcludeHeader = Not ExcludeHeader
    End Sub

    Private Sub ExcludeColumnTitlesToolStripMenuItem_MouseDown(sender As Object, e As EventArgs) Handles ExcludeColumnTitlesToolStripMenuItem.MouseDown
        ExcludeColumnTitles = Not ExcludeColumnTitles
    End Sub

    Private Sub SystemDefaultToolStripMenuItem_MouseDown(sender As Object, e As EventArgs) Handles SystemDefaultToolStripMenuItem.MouseDown
        NumberFormat = enDecimalFormat.System
    End Sub

    Private Sub EnUS1141E1ToolStripMenuItem_MouseDown(sender As Object, e As EventArgs) Handles EnUS1141E1ToolStripMenuItem.MouseDown
        NumberFormat = enDecimalFormat.US
    End Sub

    Private Sub DeDE1141E1ToolStripMenuItem_MouseDown(sender As Object, e As EventArgs) Handles DeDE1141E1ToolStripMenuItem.MouseDown
        NumberFormat = enDecimalFormat.DE
    End Sub

    Private Sub cmsOptions_Closing(sender As Object, e As ToolStripDropDownClosingEventArgs) Handles cmsOptions.Closing
        ' Only closes caused by an item click are cancelled, so several options can be changed in
        ' one visit. Clicking outside or pressing Escape still closes the menu.
        If e.CloseReason = ToolStripDropDownCloseReason.ItemClicked Then
            e.Cancel = True
        End If
    End Sub

    Private Sub ForceScientificFormatToolStripMenuItem_MouseDown(sender As Object, e As EventArgs) Handles ForceScientificFormatToolStripMenuItem.MouseDown
        ForceScientific = Not ForceScientific
    End Sub
End Class
