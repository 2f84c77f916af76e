' Provides a fixed-height input control for an equivalent-circuit model string, split into a title
' box and a chain box, that validates, highlights and forwards each edit. Every edit to the chain
' text goes through RefreshOnChangedModel: invalid characters are stripped, the status icon and
' tooltip are updated, the linked preview is redrawn, and EnteredModelChanged is raised. When the
' code writes the text itself, it switches off the TextChanged subscription through the shared
' attach handler to avoid recursive refreshes. Setup must supply the chain provider before the
' status display or the context menu is used. Caret, mouse and preview clicks keep the highlighted
' element and the preview selection in step.
Imports System.ComponentModel

Namespace EquivalentCircuitv2.ModelBuilder
Public Class ModelInputBox
    Private ReadOnly dpiScale As Single

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim dpiY = 96.0F
        Using g = CreateGraphics()
            dpiY = g.DpiX
        End Using

        dpiScale = dpiY / 96

        Height = 40 * dpiScale
        tbModel.Height = 26 * dpiScale
        tbTitle.Height = 26 * dpiScale

        ' make sure that winforms know control is fixed size (prevent automatic scaling by .NET)
        SetStyle(ControlStyles.FixedHeight, True)

        ' The handler receives one lambda that subscribes TextChanged and one that unsubscribes
        ' it; SetEventAttached is the only code here that drives it.
        eventAttachHandler = New GeneralTools.SharedAttachHandler(
            Sub() AttachChangeEventHandler(True),
            Sub() AttachChangeEventHandler(False))
        SetEventAttached(True)

        ' Called with Nothing so the history menu starts empty and disabled.
        SetPredefinedModels(Nothing)
    End Sub
#Region "Properties"
    Private provider As clsChainProvider
    Private preview As EquivalentCircuitPreview
#End Region


#Region "Backend properties"
    Private isShiftDown As Boolean
    Private isMouseDown As Boolean

    Private ReadOnly eventAttachHandler As GeneralTools.SharedAttachHandler
#End Region

#Region "Events & delegates"
    Public Event EnteredModelChanged As EnteredModelChangedEventHandler
#End Region

#Region "public properties"
    ''' <summary>
    ''' Gets and sets the current value in the model box.
    ''' </summary>
    Public Property Model() As String
        Get
            ' The title and the chain are held in separate boxes, and the returned string is
            ' rebuilt from both on each read.
            Return clsChainProvider.CombineModelString(tbTitle.Text, tbModel.Text)
        End Get
        Set(value As String)
            Dim title = clsChainProvider.GetTitlePart(value)
            ' An input without a title part keeps the current title instead of clearing it.
            If Not String.IsNullOrEmpty(title) Then tbTitle.Text = title
            ' With the TextChanged subscription attached, this assignment also triggers
            ' RefreshOnChangedModel.
            tbModel.Text = clsChainProvider.GetChainPart(value)
            UpdateStatusDisplay()
            UpdateElementBackground()
        End Set
    End Property

    Public Sub SetCursorToEnd()
        tbModel.SelectionStart = tbModel.Text.Length
        tbModel.SelectionLength = 0
        UpdateElementBackground()
        UpdateStatusDisplay()
    End Sub

    ''' <summary>
    ''' Returns true if the model is valid, false otherwise
    ''' </summary>
    Public ReadOnly Property IsModelValid As Boolean
        Get
            ' Validity depends only on the chain box; the title is not checked.
            Return clsChainProvider.CheckStr(tbModel.Text, provider)
        End Get
    End Property

    Public ReadOnly Property ElementAtCursor As String
        Get
            Dim startIndex As Integer = -1
            Dim elementStr As String = ""

            clsChainProvider.GetElementAtPosition(tbModel.Text, CursorPos, startIndex, elementStr)
            Return elementStr
        End Get
    End Property

    Private ReadOnly Property CursorPos As Integer
        Get
            ' Converts the caret to a column within its own line: a caret at 7 on a line that
            ' starts at 5 gives 2. On a single line this equals SelectionStart.
            Return tbModel.SelectionStart - tbModel.GetFirstCharIndexFromLine(tbModel.GetLineFromCharIndex(tbModel.SelectionStart))
        End Get
    End Property

#End Region

#Region "Public default methods"

    Public Sub Setup(provider As clsChainProvider, modelPreview As EquivalentCircuitPreview)
        Me.provider = provider
        Me.preview = modelPreview
        If preview IsNot Nothing Then
            ' Removing before adding keeps repeated Setup calls with the same preview from
            ' subscribing twice.
            RemoveHandler preview.CircuitElementClicked, AddressOf preview_CircuitElementClicked
            AddHandler preview.CircuitElementClicked, AddressOf preview_CircuitElementClicked
        End If
    End Sub

    Public Sub FocusBox()
        tbModel.Focus()
    End Sub


    Public Sub InsertElement(newElement As String, connection As ConnectionType)
        ' Item1 is the new chain text and Item2 the caret position after the insert; an empty
        ' Item1 leaves the box unchanged.
        Dim NewModel = ElementChanger.InsertElement(tbModel.Text, CursorPos, newElement, connection)
        If Not String.IsNullOrEmpty(NewModel.Item1) Then
            ' Detached so the Text assignment does not refresh on its own; RefreshOnChangedModel
            ' is then called once explicitly, after the caret is placed.
            SetEventAttached(False)

            tbModel.Text = NewModel.Item1
            tbModel.SelectionStart = NewModel.Item2
            tbModel.SelectionLength = 0
            UpdateElementBackground()
            RefreshOnChangedModel()
            FocusBox()

            SetEventAttached(True)
        End If
    End Sub

    Public Sub SetPredefinedModels(models As IEnumerable(Of String))

        ' Old items are disposed before they are dropped so that their click handlers and
        ' resources are released.
        For Each tsmi In PreviousCurrentModelsToolStripMenuItem.DropDownItems.Cast(Of ToolStripMenuItem).ToArray()
            tsmi.Dispose()
        Next
        PreviousCurrentModelsToolStripMenuItem.DropDownItems.Clear()

        If models IsNot Nothing Then
            ' Duplicate strings appear only once in the menu.
            For Each modelStr In models.Distinct()
                Dim item = New ToolStripMenuItem(modelStr)
                item.Tag = modelStr
                AddHandler item.Click, AddressOf HandlePreviousModelButtonClick
                PreviousCurrentModelsToolStripMenuItem.DropDownItems.Add(item)
            Next
        End If

        ' The menu is greyed out when the list is Nothing or empty.
        PreviousCurrentModelsToolStripMenuItem.Enabled = PreviousCurrentModelsToolStripMenuItem.DropDownItems.Count > 0
    End Sub

#End Region

    Public Overrides Function GetPreferredSize(proposedSize As Size) As Size
        ' Width follows the base layout, but the height is always pinned to the DPI-scaled 40
        ' pixels.
        Return New Size(MyBase.GetPreferredSize(proposedSize).Width, 40 * dpiScale)
    End Function

    Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
        ' Any requested height is overridden, so layout and docking cannot stretch or shrink the
        ' control.
        height = 40 * dpiScale
        MyBase.SetBoundsCore(x, y, width, height, specified)
    End Sub

#Region "Internal backend functionality"

    ''' <summary>
    ''' Sets if in changed event the user input should be modified (e.g. removing invalid characters)
    ''' </summary>
    Private Sub SetEventAttached(attached As Boolean)
        If attached Then
            eventAttachHandler.Attach()
        Else
            eventAttachHandler.Detach()
        End If
    End Sub

    Private Sub AttachChangeEventHandler(attached As Boolean)
        ' Removing first makes attaching idempotent, so the handler is never subscribed twice.
        RemoveHandler tbModel.TextChanged, AddressOf tbCircuit_TextChanged
        If attached Then AddHandler tbModel.TextChanged, AddressOf tbCircuit_TextChanged
    End Sub

    Private Sub CleanInvalidCharacters()
        ' Detached because rewriting Text below would otherwise re-enter RefreshOnChangedModel.
        SetEventAttached(False)

        Dim str = tbModel.Text
        ' KeyPress only filters typed keys; this set also removes these characters when text
        ' arrives through the Model setter or another non-keystroke path.
        Dim Break = New HashSet(Of String)({
            " ", "{", "}", "!", """", "§", "$", "%", "&", "/", "=", "+", "*", "<", ">",
            "|", "~", "°", "'", "_", "?", "^", ".", ";"
        })

        Dim strBuilder = New Text.StringBuilder
        Dim pos As Integer
        Dim len As Integer

        ' Remove invalid characters
        For i = 0 To str.Length - 1
            If Not Break.Contains(str(i)) Then
                strBuilder.Append(str(i))
            End If
        Next

        ' The numeric selection is saved and restored because assigning Text resets the caret.
        pos = tbModel.SelectionStart
        len = tbModel.SelectionLength

        tbModel.Text = strBuilder.ToString

        tbModel.SelectionStart = pos
        tbModel.SelectionLength = len

        SetEventAttached(True)
    End Sub

    Private Sub UpdateStatusDisplay()
        Dim Circuit As String = tbModel.Text
        Dim isValid As Boolean = IsModelValid

        ' A non-empty invalid chain shows the provider's error text as the icon tooltip, which
        ' requires that Setup has set the provider.
        If Not String.IsNullOrEmpty(Circuit) AndAlso Not isValid Then
            tbModel.ForeColor = Color.Red
            pbImage.Image = My.Resources.Fail
            Dim errorStr = provider.CheckForErrors(Circuit)
            ToolTip1.SetToolTip(pbImage, errorStr)
        ElseIf String.IsNullOrEmpty(Circuit) AndAlso Not isValid Then
            ToolTip1.SetToolTip(pbImage, "Model is empty!")
            tbModel.ForeColor = Color.Red
            pbImage.Image = My.Resources.Fail
        Else
            ToolTip1.SetToolTip(pbImage, "No errors!")
            tbModel.ForeColor = Color.Green
            pbImage.Image = My.Resources.Apply
        End If

    End Sub

    Private Shared Sub AppendText(box As RichTextBox, text As String, color As Color)
        If Not String.IsNullOrEmpty(text) Then
            ' Appends at the end with a temporary back colour, then restores the box colour so
            ' later text is not highlighted.
            box.SelectionStart = box.TextLength
            box.SelectionLength = 0

            box.SelectionBackColor = color
            box.AppendText(text)
            box.SelectionBackColor = box.BackColor
        End If
    End Sub


    Private Sub UpdateElementBackground()

        Dim str = tbModel.Text
        Dim elementStr As String = ""
        Dim index As Integer = -1

        ' Finds the element under the caret column; index stays -1 when there is none.
        clsChainProvider.GetElementAtPosition(str, CursorPos, index, elementStr)

        tbModel.SuspendLayout()
        If index >= 0 Then
            tbModel.StartIndex = index
            ' EndIndex is inclusive: an element "R1" starting at 3 marks characters 3 through 4.
            tbModel.EndIndex = index + elementStr.Length - 1
        Else
            tbModel.StartIndex = -1
            tbModel.EndIndex = -1
        End If
        ' Redraws so the custom highlight range becomes visible at once.
        tbModel.Invalidate()
        tbModel.ResumeLayout()
    End Sub
    ''' <summary>
    ''' Changes the element under the current cursor position to the new element
    ''' </summary>
    ''' <remarks>
    ''' No mutation of members is assured - string manipulation is only handled as pure function on the arguments of the routine
    ''' </remarks>
    Private Function ChangeElement(source As String, cursorIndex As Integer, newElement As String) As String
        If String.IsNullOrEmpty(source) Then Return source

        Dim elementstring As String = ""
        Dim startIndex = -1

        clsChainProvider.GetElementAtPosition(source, cursorIndex, startIndex, elementstring)

        ' Splices the new element over the old one. For example, with source "R-C", start 2 and
        ' element "C", the new element "L" gives "R-L".
        If startIndex <> -1 Then
            Dim firstPart As String = source.Substring(0, startIndex)
            Dim newPart As String = newElement
            Dim secondPart As String = source.Substring(startIndex + elementstring.Length)

            Return firstPart & newPart & secondPart
        End If

        Return source
    End Function

    Private Sub ChangeElementAtCursorPos(newElement As String)
        Dim newString = ChangeElement(tbModel.Text, CursorPos, newElement)
        If newString <> tbModel.Text Then
            ' Captured before the assignment, because replacing Text moves the caret. Events stay
            ' attached here, so the assignment itself refreshes the status and the preview.
            Dim cpos = CursorPos
            tbModel.Text = newString
            tbModel.SelectionStart = cpos
            UpdateElementBackground()
            FocusBox()
        End If
    End Sub

    Private Sub RefreshOnChangedModel()
        ' Cleaning comes first, so the status, the preview and listeners all see the filtered
        ' text.
        CleanInvalidCharacters()
        UpdateStatusDisplay()
        If preview IsNot Nothing Then
            ' Model includes the title, so the preview receives the combined string.
            preview.Circuit = Model
        End If
        RaiseEvent EnteredModelChanged(Me, New EventArgs)
    End Sub
#End Region

#Region "Button click events"
    Private Sub HandlePreviousModelButtonClick(sender As Object, e As EventArgs)
        Dim item = TryCast(sender, ToolStripMenuItem)
        If item IsNot Nothing Then
            Dim modelStr As String = TryCast(item.Tag, String)
            If Not String.IsNullOrEmpty(modelStr) Then
                ' The raw model string stored in Tag is applied through the setter, which also
                ' updates the title when one is present.
                Model = modelStr
            End If
        End If
    End Sub
#End Region

    Private Sub tbCircuit_TextChanged(sender As Object, e As EventArgs)
        RefreshOnChangedModel()
    End Sub

    Private Sub preview_CircuitElementClicked(sender As Object, e As EquivalentCircuitPreview.ElementClickedEventArgs)
        ' An index of -1 leaves the caret where it is, but the highlight is still recomputed and
        ' focus is returned.
        If e.ElementIndex > -1 Then
            tbModel.SelectionStart = e.ElementStringPosition
            tbModel.SelectionLength = 0
        End If
        UpdateElementBackground()
        FocusBox()
    End Sub

#Region "context menu"
    Private Sub cmsBox_Opening(sender As Object, e As CancelEventArgs) Handles cmsBox.Opening
        ' The element list is rebuilt on each opening, so it reflects the provider's currently
        ' loaded elements.
        For i = tsbChangeElement.DropDownItems.Count - 1 To 0 Step -1
            tsbChangeElement.DropDownItems(i).Dispose()
        Next
        tsbChangeElement.DropDownItems.Clear()

        Dim elements = provider.LoadedElements
        For Each element In elements
            Dim tsmi = New ToolStripMenuItem()
            tsmi.Text = element.Name & String.Format(" ({0})", element.Abbreviation)
            ' The abbreviation in Tag is what HandleElementChangeClick writes over the element
            ' under the caret.
            tsmi.Tag = element.Abbreviation
            AddHandler tsmi.Click, AddressOf HandleElementChangeClick
            tsbChangeElement.DropDownItems.Add(tsmi)
        Next
    End Sub

    Private Sub HandleElementChangeClick(sender As Object, e As EventArgs)
        ChangeElementAtCursorPos(DirectCast(sender, ToolStripMenuItem).Tag.ToString())
    End Sub

#End Region

#Region "Textbox events"
    Private Sub tbModel_KeyDown(sender As Object, e As KeyEventArgs) Handles tbModel.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            isShiftDown = True
        End If
    End Sub

    Private Sub tbModel_KeyUp(sender As Object, e As KeyEventArgs) Handles tbModel.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            isShiftDown = False
        End If
        ' Caret moves made with the keyboard update the highlight and mirror the selection into
        ' the preview.
        UpdateElementBackground()
        If preview IsNot Nothing Then preview.SelectByTextboxSelection(tbModel)
    End Sub

    Private Sub tbModel_Leave(sender As Object, e As EventArgs) Handles tbModel.Leave
        ' Resets the flag because the Shift key-up may go to another control once focus has left.
        isShiftDown = False
    End Sub

    Private Sub tbModel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbModel.KeyPress
        Dim ChElems = "()-[],#" ' Additional accepted characters
        ' Block everything that is not a letter, a digit, a control character or defined above
        If (Not Char.IsLetter(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar)) AndAlso Not ChElems.Contains(e.KeyChar) AndAlso Not Char.IsControl(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub

    Private Sub tbModel_MouseDown(sender As Object, e As MouseEventArgs) Handles tbModel.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            isMouseDown = True
        End If
    End Sub

    Private Sub tbModel_MouseUp(sender As Object, e As MouseEventArgs) Handles tbModel.MouseUp
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            isMouseDown = False
        End If
        UpdateElementBackground()
        If preview IsNot Nothing Then preview.SelectByTextboxSelection(tbModel)
    End Sub

    Private Sub tbModel_MouseMove(sender As Object, e As MouseEventArgs) Handles tbModel.MouseMove
        ' While the left button is held, the preview follows a drag selection live.
        If isMouseDown AndAlso preview IsNot Nothing Then
            preview.SelectByTextboxSelection(tbModel)
        End If

    End Sub
#End Region

#Region "Normal button events"
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Clearing fires TextChanged, so the refresh marks the empty model as invalid and raises
        ' the change event.
        tbModel.Text = ""
        FocusBox()
    End Sub
#End Region
End Class
End Namespace
