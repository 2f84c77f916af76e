' A user-control for typing a model string as a title box plus a model box, which checks the
' string and highlights the element under the caret. Setup must run first, because validity,
' highlighting and element lookups all parse through the provider it stores. Every text change in
' the model box filters out disallowed characters, recolours the status icon, pushes the combined
' string to the optional preview and raises EnteredModelChanged. Clicks in the preview move the
' caret back to the clicked element. Internal text rewrites detach the TextChanged handler so that
' refresh does not run again on its own edits.
Imports System.ComponentModel
Imports System.Text
Imports jwControls
Imports LanteTix.MathNG.EISModels
Imports LanteTix.MathNG.EISModels.Parsers.LanteTix

Namespace EISModels.Controls.ModelBuilder
Public Class ModelInputBox

    ''' <summary>
    ''' Stays Nothing until Setup is called; until then IsModelValid returns False and
    ''' UpdateElementBackground does nothing.
    ''' </summary>
    Dim provider As EISModelProvider

    ''' <summary>
    ''' Optional; when present it receives every refreshed model string, and its element clicks are
    ''' routed back into this box.
    ''' </summary>
    Dim preview As EISModelPreview

    Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Keeps the control's height fixed when the form auto-scales.
        Me.SetStyle(ControlStyles.FixedHeight, True)

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        SetEventAttached(True)

    End Sub

    ''' <summary>
    ''' Raised at the end of every refresh, so after each text change and after InsertElement.
    ''' </summary>
    Public Event EnteredModelChanged As EnteredModelChangedEventHandler

    Public Property Model As String
        Get
            ' The public value is never stored; it is rebuilt from both boxes on each read.
            Return LanteTixModelParser(Of Double).CombineModelTitle(tbTitle.Text, tbModel.Text)
        End Get
        Set(value As String)

            ' A string the parser cannot split empties both boxes instead of passing the error to
            ' the caller.
            Try
                Dim parts = LanteTixModelParser(Of Double).SplitModel(value)

                tbTitle.Text = parts.Item1
                ' The TextChanged handler is attached here, so this assignment already runs a full
                ' refresh; the two calls below then recheck the status and highlight afterwards.
                tbModel.Text = parts.Item2

            Catch ex As System.FormatException
                tbTitle.Text = String.Empty
                tbModel.Text = String.Empty
            End Try

            UpdateStatusDisplay()

            UpdateElementBackground()
        End Set
    End Property

    Public Sub SetCursorToEnd()
        Me.tbModel.SelectionStart = tbModel.Text.Length
        Me.tbModel.SelectionLength = 0

        Me.UpdateElementBackground()
        Me.UpdateStatusDisplay()
    End Sub

    ''' <summary>
    ''' Only reports whether parsing succeeds; the parsed model is discarded and any exception
    ''' counts as invalid.
    ''' </summary>
    Public ReadOnly Property IsModelValid As Boolean
        Get
            Try

                If (provider Is Nothing) Then Return False

                Dim m = provider.Parse(Me.Model)

                Return True
            Catch ex As Exception

                Return False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the printed form of the element under the caret, wrapped alone in a model with an
    ''' empty title, or an empty string when there is no caret line, the text does not parse or no
    ''' element is found.
    ''' </summary>
    Public ReadOnly Property ElementAtCursor As String
        Get
            Dim position = Me.CursorPos

            If (position = -1) Then Return String.Empty

            Dim fullModelString = Me.Model

            Dim m As Model(Of Double)

            Try
                m = provider.Parse(fullModelString)
            Catch ex As Exception
                Return String.Empty
            End Try

            Dim element = provider.Parser.ElementFromStringIndex(m, fullModelString, position)

            If (element Is Nothing) Then Return String.Empty

            Dim modelWithElement As Model(Of Double) = New Model(Of Double)("", element)

            Return provider.Print(modelWithElement)

        End Get
    End Property

    ''' <summary>
    ''' The caret's column within its own line, not its index in the whole text. For example, with a
    ''' second line starting at index 6 and SelectionStart 8, the result is 2.
    ''' </summary>
    Private ReadOnly Property CursorPos As Integer
        Get
            Return tbModel.SelectionStart - tbModel.GetFirstCharIndexFromLine(tbModel.GetLineFromCharIndex(tbModel.SelectionStart))
        End Get
    End Property

    Public Sub Setup(provider As EISModelProvider, modelPreview As EISModelPreview)
        Me.provider = provider
        Me.preview = modelPreview

        If (preview IsNot Nothing) Then
            ' Each call adds another subscription, so calling Setup repeatedly with the same
            ' preview would run the click handler once per call.
            AddHandler preview.CircuitElementClicked, AddressOf Me.preview_CircuitElementClicked
        End If
    End Sub

    Public Sub FocusBox()
        Me.tbModel.Focus()
    End Sub

    Public Sub InsertElement(newElement As String, connection As ConnectionType)

        ' Item1 is the new text and Item2 the caret index to restore; an empty Item1 leaves the
        ' box untouched.
        Dim inserted = ElementChanger.InsertElement(tbModel.Text, CursorPos, newElement, connection)

        If (Not String.IsNullOrEmpty(inserted.Item1)) Then
            ' Detached so that assigning Text does not trigger a refresh before the caret is
            ' placed; RefreshOnChangedModel is then called explicitly, exactly once.
            SetEventAttached(False)
            tbModel.Text = inserted.Item1
            tbModel.SelectionStart = inserted.Item2
            tbModel.SelectionLength = 0

            UpdateElementBackground()
            RefreshOnChangedModel()
            FocusBox()
            SetEventAttached(True)
        End If

    End Sub

    Dim isShiftDown As Boolean

    Dim isMouseDown As Boolean

    Private Sub SetEventAttached(attached As Boolean)
        If (attached) Then
            ' Removing before adding keeps at most one subscription, however often this runs with
            ' True; removing a handler that is not attached has no effect.
            RemoveHandler tbModel.TextChanged, AddressOf tbCircuit_TextChanged

            AddHandler tbModel.TextChanged, AddressOf tbCircuit_TextChanged
        Else
            RemoveHandler tbModel.TextChanged, AddressOf tbCircuit_TextChanged
        End If
    End Sub

    Private Sub CleanInvalidCharacters()
        ' Assigning Text below would otherwise fire TextChanged, re-enter RefreshOnChangedModel
        ' and call this method again.
        SetEventAttached(False)

        Dim current = tbModel.Text

        Dim encounteredInvalidCharacters As New HashSet(Of String) From {
            " ", "{", "}", "!", """", "§", "$", "%", "&", "/", "=", "+", "*", "<", ">", "|", "~", "°", "'", "_", "?", "^", ".", ";"
        }

        Dim newText As New System.Text.StringBuilder

        For i = 0 To current.Length - 1

            ' Each Char is compared as a one-character string. Because the filter runs on every
            ' text change, it also covers pasted text that the KeyPress filter never sees.
            If (Not encounteredInvalidCharacters.Contains(current(i))) Then
                newText.Append(current(i))
            End If
        Next

        Dim start = tbModel.SelectionStart
        Dim length = tbModel.SelectionLength

        tbModel.Text = newText.ToString

        tbModel.SelectionStart = start
        tbModel.SelectionLength = length

        SetEventAttached(True)
    End Sub

    Private Sub UpdateStatusDisplay()

        Dim modelText = tbModel.Text
        Dim valid = IsModelValid

        ' The empty test looks only at the model box, while validity parses title and model
        ' together. Any text that parses, empty or not, falls through to the green "No errors!"
        ' state.
        If (Not String.IsNullOrEmpty(modelText) AndAlso (Not valid)) Then
            tbModel.ForeColor = Color.Red
            pbImage.Image = My.Resources.Fail

            ToolTip1.SetToolTip(pbImage, "The model contains errors!")
        ElseIf (String.IsNullOrEmpty(modelText) AndAlso (Not valid)) Then
            ToolTip1.SetToolTip(pbImage, "Model is empty!")
            tbModel.ForeColor = Color.Red
            pbImage.Image = My.Resources.Fail
        Else
            ToolTip1.SetToolTip(pbImage, "No errors!")
            tbModel.ForeColor = Color.Green
            pbImage.Image = My.Resources.Apply
        End If
    End Sub

    ''' <summary>
    ''' Writes the text at the end with the given background, then resets the background colour for
    ''' text typed afterwards.
    ''' </summary>
    Private Shared Sub AppendText(box As RichTextBox, text As String, color As Color)
        If (Not String.IsNullOrEmpty(text)) Then
            box.SelectionStart = box.TextLength
            box.SelectionLength = 0

            box.SelectionBackColor = color
            box.AppendText(text)
            box.SelectionBackColor = box.BackColor
        End If
    End Sub

    Private Sub UpdateElementBackground()

        If (provider IsNot Nothing) Then
            ' Parses the model box alone, without the title, so the caret column and the string
            ' indices refer to the same text.
            Dim leadPartText = tbModel.Text
            Dim position = Me.CursorPos

            Dim m As Model(Of Double)

            Try
                m = provider.Parse(leadPartText)
            Catch ex As Exception
                ' Start and end are both -1 whenever there is nothing to highlight.
                tbModel.StartIndex = -1
                tbModel.EndIndex = -1
                Return
            End Try

            Dim element = provider.Parser.ElementFromStringIndex(m, leadPartText, position)

            If (element Is Nothing) Then
                tbModel.StartIndex = -1
                tbModel.EndIndex = -1
                Return
            End If

            Dim element_start_end = provider.Parser.StringIndexFromElement(m, leadPartText, element)

            tbModel.SuspendLayout()

            If (element_start_end.Item1 >= 0) Then
                tbModel.StartIndex = element_start_end.Item1
                ' Item2 is a length, so EndIndex is inclusive: an element at 3 with length 2 gives
                ' StartIndex 3 and EndIndex 4.
                tbModel.EndIndex = element_start_end.Item1 + element_start_end.Item2 - 1
            Else
                tbModel.StartIndex = -1
                tbModel.EndIndex = -1
            End If

            tbModel.Invalidate()
            tbModel.ResumeLayout()
        End If

    End Sub

    ''' <summary>
    ''' Splices newElement over the span of the element at cursorIndex. For example, with "R1-C1",
    ''' the element at 3 and length 2, and newElement "L1", the result is "R1-" &amp; "L1" &amp; ""
    ''' = "R1-L1". Any failure returns source unchanged.
    ''' </summary>
    Private Function ChangeElement(source As String, cursorIndex As Integer, newElement As String) As String
        If (String.IsNullOrEmpty(source)) Then Return source

        Dim m As Model(Of Double)

        Try
            m = provider.Parse(source)
        Catch ex As Exception
            Return source
        End Try

        Dim element = provider.Parser.ElementFromStringIndex(m, source, cursorIndex)

        If (element Is Nothing) Then
            Return source
        End If

        Dim element_start_end = provider.Parser.StringIndexFromElement(m, source, element)

        If (element_start_end.Item1 > -1) Then
            Return source.Substring(0, element_start_end.Item1) + newElement + source.Substring(element_start_end.Item1 + element_start_end.Item2)
        Else
            Return source
        End If
    End Function

    Private Sub ChangeElementAtCursorPos(newElement As String)

        Dim current = Me.ChangeElement(tbModel.Text, Me.CursorPos, newElement)

        ' Equal text means nothing was replaced, so the caret and focus are left alone.
        If (current <> tbModel.Text) Then

            ' Read before Text is replaced, because the new text resets the selection.
            Dim pos = Me.CursorPos

            ' The handler stays attached, so this assignment runs the full refresh, including
            ' character cleanup.
            tbModel.Text = current
            tbModel.SelectionStart = pos

            Me.UpdateElementBackground()
            Me.FocusBox()
        End If

    End Sub

    Private Sub RefreshOnChangedModel()
        ' Cleanup runs first so that the status, the preview and the listeners all see the
        ' filtered text.
        Me.CleanInvalidCharacters()

        Me.UpdateStatusDisplay()

        If (preview IsNot Nothing) Then
            preview.Model = Me.Model
        End If

        RaiseEvent EnteredModelChanged(Me, New EventArgs())
    End Sub

    Private Sub tbCircuit_TextChanged(sender As Object, e As EventArgs)
        Me.RefreshOnChangedModel()
    End Sub

    Private Sub preview_CircuitElementClicked(sender As Object, e As ElementClickedEventArgs)
        If (e.Model IsNot Nothing AndAlso e.Element IsNot Nothing) Then

            ' The span is computed against the string the preview reports; it is applied only if
            ' found, but the highlight and focus are refreshed either way.
            Dim elementIndex = provider.Parser.StringIndexFromElement(e.Model, e.ModelString, e.Element)

            If (elementIndex.Item1 > -1) Then

                tbModel.SelectionStart = elementIndex.Item1
                tbModel.SelectionLength = 0

            End If

            Me.UpdateElementBackground()
            Me.FocusBox()

        End If
    End Sub

    Private Sub cmsBox_Opening(sender As Object, e As CancelEventArgs) Handles cmsBox.Opening
        ' Items are disposed from last to first before clearing, so every old submenu entry is
        ' released before the menu opens.
        For i = tsbChangeElement.DropDownItems.Count - 1 To 0 Step -1
            tsbChangeElement.DropDownItems(i).Dispose()
        Next

        tsbChangeElement.DropDownItems.Clear()
    End Sub

    Private Sub HandleElementChangeClick(sender As Object, e As EventArgs)
        Dim clickedItem = CType(sender, ToolStripMenuItem)

        ' The replacement element text travels in the menu item's Tag.
        Dim newElement = clickedItem.Tag.ToString()

        Me.ChangeElementAtCursorPos(newElement)

    End Sub

    Private Sub tbModel_KeyDown(sender As Object, e As KeyEventArgs) Handles tbModel.KeyDown
        If (e.KeyCode = Keys.ShiftKey) Then
            Me.isShiftDown = True
        End If

    End Sub

    Private Sub tbModel_KeyUp(sender As Object, e As KeyEventArgs) Handles tbModel.KeyUp
        If (e.KeyCode = Keys.ShiftKey) Then
            Me.isShiftDown = False
        End If

        ' Keys can move the caret, so the highlighted element is recomputed on every key release.
        Me.UpdateElementBackground()

    End Sub

    Private Sub tbModel_Leave(sender As Object, e As EventArgs) Handles tbModel.Leave
        Me.isShiftDown = False
    End Sub

    Private Sub tbModel_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbModel.KeyPress
        Dim validKeys = "()-[],#"

        ' Only letters, digits, control keys and "()-[],#" are accepted from typed keys.
        If (Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsLetter(e.KeyChar) AndAlso Char.IsDigit(e.KeyChar) = False AndAlso Not validKeys.Contains(e.KeyChar)) Then
            e.Handled = True
        End If
    End Sub

    Private Sub tbModel_MouseDown(sender As Object, e As MouseEventArgs) Handles tbModel.MouseDown
        If (e.Button = MouseButtons.Left) Then
            Me.isMouseDown = True
        End If

    End Sub

    Private Sub tbModel_MouseUp(sender As Object, e As MouseEventArgs) Handles tbModel.MouseUp
        If (e.Button = MouseButtons.Left) Then
            Me.isMouseDown = False
        End If

        ' A click can move the caret, so the highlight is recomputed after each mouse release.
        Me.UpdateElementBackground()
    End Sub

    Private Sub tbModel_MouseMove(sender As Object, e As MouseEventArgs) Handles tbModel.MouseMove
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ' Goes through TextChanged, so the usual refresh runs and listeners see the empty model.
        tbModel.Text = ""
        Me.FocusBox()
    End Sub
End Class
End Namespace
