' Editor for equivalent-circuit strings. Buttons, menus, the preview and the library insert or
' replace elements at the caret of tbCircuit. Each text change is filtered, previewed, validated
' with clsChainProvider and mirrored as cleaned-up text in tbOptimized. Initialize must run before
' any editing, because the button building, validation and dialogs all read Provider and the
' stored paths. A shared dont flag keeps TextChanged from reacting while UpdateElementBackground
' rebuilds the box to highlight the element under the caret, and the shift and mouse flags delay
' that highlighting until a selection gesture ends.
Imports System.IO

Namespace EquivalentCircuitv2
<Obsolete>
Public Class CircuitEditor
    ''' <summary>
    ''' Both events are raised only after the circuit text has been cleaned up, so handlers reading
    ''' Circuit see the cleaned chain.
    ''' </summary>
    Public Event OKClicked(ByVal Sender As Object, ByVal e As EventArgs)
    Public Event CancelClicked(ByVal Sender As Object, ByVal e As EventArgs)

    ''' <summary>
    ''' Gives the caret's column within its own line, not its absolute index. For a caret at index 7
    ''' on a line starting at index 5 the result is 2. The methods below use this value to index
    ''' tbCircuit.Text, which only matches for text on the first line.
    ''' </summary>
    Private ReadOnly Property CursorPos As Integer
        Get
            Return tbCircuit.SelectionStart - tbCircuit.GetFirstCharIndexFromLine(tbCircuit.GetLineFromCharIndex(tbCircuit.SelectionStart))
        End Get
    End Property
    ''' <summary>
    ''' Exposes the dialog buttons so a host can wire them, for example as a form's accept and
    ''' cancel buttons.
    ''' </summary>
    Public ReadOnly Property OKButton As Button
        Get
            Return btnOk
        End Get
    End Property
    Public ReadOnly Property CancelButton As Button
        Get
            Return btnCancel
        End Get
    End Property
    Public Property Provider As clsChainProvider
    ''' <summary>
    ''' Joins the optional title and the chain as "{title}_chain". A title "Test" with chain "R-C"
    ''' gives "{Test}_R-C", and an empty title gives just "R-C".
    ''' </summary>
    Public Property Circuit As String
        Get
            Dim retv As New Text.StringBuilder

            If tbTitle.Text <> "" Then
                retv.Append("{")
                retv.Append(tbTitle.Text)
                retv.Append("}_")
            End If
            retv.Append(tbCircuit.Text)

            Return retv.ToString
        End Get
        Set(value As String)
            ' Assume string is cleaned up
            Dim title As String = clsChainProvider.GetTitlePart(value)
            ' A value without a title part leaves tbTitle as it was.
            If Not String.IsNullOrEmpty(title) Then
                tbTitle.Text = title
            End If
            tbCircuit.Text = clsChainProvider.GetChainPart(value)
        End Set
    End Property

    ''' <summary>
    ''' Stored by Initialize and reused later when saving user circuits and when opening the TLM
    ''' wizard.
    ''' </summary>
    Private UserPath As String
    Private BasePath As String
    ''' <summary>
    ''' Provider has to be assigned before addbuttons, because button images and element lists come
    ''' from it. Setting tbCircuit.Text at the end raises TextChanged, which also validates against
    ''' Provider.
    ''' </summary>
    Public Sub Initialize(ByVal Provider As clsChainProvider, ByVal UserPath As String, ByVal BasePath As String)
        Me.Provider = Provider
        Me.UserPath = UserPath
        Me.BasePath = BasePath

        EquivalentCircuitPreview1.Provider = Provider
        CircuitLibrary1.Provider = Provider
        ' Premades are read from the base path and user circuits from the user path;
        ' CircuitListStructureChanged writes the user file back to the same location.
        CircuitLibrary1.LoadFromFiles(Path.Combine(BasePath, "Premades.xml"), Path.Combine(UserPath, "UserCircuits.xml"))

        ' Tab stops are set before the RTF is loaded so the reference text lines up in columns.
        tbReference.SelectionTabs = {0, 40}
        tbReference.Rtf = My.Resources.CircuitReferenceRTF

        addbuttons()

        ' An empty box gets a default chain, and the caret is placed at its end so the next
        ' insertion appends.
        Dim startval As String = If(tbCircuit.Text = String.Empty, "R-(R)(C)", tbCircuit.Text)
        tbCircuit.Text = startval
        tbCircuit.SelectionStart = tbCircuit.Text.Length
        tbCircuit.Select()
    End Sub

    ''' <summary>
    ''' The clicked button's Tag holds the element abbreviation; a checked cbSer means series
    ''' insertion, otherwise the element becomes a parallel branch.
    ''' </summary>
    Private Sub MainElementButtonClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim ser = (cbSer.Checked)
        AddElement(CType(sender, Button).Tag.ToString, ser)
    End Sub
    ''' <summary>
    ''' Rebuilds the element buttons from Provider, scaled by the screen DPI relative to 96. At 120
    ''' DPI the factor is 1.25, so each 33-pixel button becomes 41 pixels.
    ''' </summary>
    Private Sub addbuttons()
        Dim dpiScale As Double
        Using g As Graphics = Me.CreateGraphics()
            dpiScale = g.DpiX / 96
        End Using

        ' Clear all elements
        For i As Integer = flpMainButtons.Controls.Count - 1 To 0 Step -1
            ' Walks backwards so the remaining indexes stay valid while controls are disposed;
            ' Clear then empties whatever is left.
            flpMainButtons.Controls(i).Dispose()
        Next
        flpMainButtons.Controls.Clear()

        ' Sort
        Dim list As List(Of CircuitElement) = Provider.LoadedElements.OrderByDescending(Function(e) e.DefinedVariable).ThenBy(Function(e) e.SortIndex).ToList()

        ' Add all elements as buttons
        For Each e As CircuitElement In list
            ' TLM elements get no button of their own; the single TLM button added below opens the
            ' wizard instead.
            If Not e.IsTLM Then
                Dim tempButton As New GeneralTools.NoSelectButton
                With tempButton
                    .Text = ""
                    .Tag = e.Abbreviation
                    .Size = New Size(CInt(33 * dpiScale), CInt(33 * dpiScale))
                    .Margin = New Padding(4, 3, 0, 0)

                    ' The icon is drawn by parsing the abbreviation as a chain and rendering it at
                    ' 0.75 times the DPI factor.
                    Dim ch As Chain = Provider.ChainFromString(tempButton.Tag.ToString)
                    .Image = Provider.GetChainImage(ch, 0.75 * dpiScale, Color.Transparent, False)
                    .FlatAppearance.BorderColor = Color.Black
                    .FlatStyle = FlatStyle.Flat
                    ' Colour groups the buttons: elements whose DefinedVariable is "C" are
                    ' lavender, all others pale blue.
                    If e.DefinedVariable = "C" Then
                        .BackColor = Color.Lavender
                    Else
                        .BackColor = Color.AliceBlue
                    End If
                End With
                AddHandler tempButton.Click, AddressOf MainElementButtonClicked
                flpMainButtons.Controls.Add(tempButton)
            End If
        Next

        ' Add TLM button
        Dim btnTLM As New GeneralTools.NoSelectButton
        With btnTLM
            .CenterDrawnText = "TLM"
            .Size = New Size(CInt(33 * dpiScale), CInt(33 * dpiScale))
            .Margin = New Padding(4, 3, 0, 0)
            .FlatAppearance.BorderColor = Color.Black
            .FlatStyle = FlatStyle.Flat
            ' Shares the handler of btnTLMWizard, so both buttons open the same wizard.
            AddHandler .Click, AddressOf btnTLMWizard_Click
            .BackColor = Color.AliceBlue
        End With
        flpMainButtons.Controls.Add(btnTLM)

        ' Add 'partial' elements
        For Each c As Control In gbChains.Controls
            If TypeOf c Is Button Then
                Dim chainb As Button = c
                If chainb.Tag IsNot Nothing AndAlso Not String.IsNullOrEmpty(chainb.Tag.ToString) Then
                    Dim ch As Chain = Provider.ChainFromString(chainb.Tag.ToString)
                    chainb.Image = Provider.GetChainImage(ch, 0.6 * dpiScale, Color.Transparent, False)
                    c.Text = ""
                    chainb.FlatAppearance.BorderColor = Color.Black
                    chainb.FlatStyle = FlatStyle.Flat
                    chainb.BackColor = Color.AliceBlue
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Reports whether the caret sits inside an element rather than at its start. Column 0 and end
    ''' of line always count as outside. Any unclosed "[" before the caret counts as inside.
    ''' Otherwise a digit or lowercase letter at the caret means it is past the first letter: in
    ''' "R-Co" with the caret at 3, the char is "o", so True.
    ''' </summary>
    Private Function IsInElement() As Boolean
        If String.IsNullOrEmpty(tbCircuit.Text) Then
            Return False
        End If
        Dim ChainText As String = tbCircuit.Text
        Dim Cursor As Integer = CursorPos
        If Cursor = 0 OrElse Cursor = ChainText.Length Then Return False

        ' check if cursor is IN tlm's first cell
        Dim countOpen As Integer = 0
        For i As Integer = 0 To Math.Min(ChainText.Length - 1, Cursor - 1)
            If ChainText(i) = "[" Then
                countOpen += 1
            ElseIf ChainText(i) = "]" Then
                countOpen -= 1
            End If
        Next
        If countOpen > 0 Then Return True

        Return Char.IsDigit(ChainText(Cursor)) OrElse Char.IsLower(ChainText(Cursor))
    End Function
    ''' <summary>
    ''' Scans the chars before the caret for uppercase letters outside brackets. Because of "&lt;="
    ''' the last one found wins, which is the closest. In "R-Co" with the caret at 3 the best
    ''' position is 2, so the caret moves to "C".
    ''' </summary>
    Private Sub SetCursorToNearestElementStart()
        If String.IsNullOrEmpty(tbCircuit.Text) OrElse Not IsInElement() Then Return
        Dim ChainText As String = tbCircuit.Text
        Dim countOpen As Integer = 0
        Dim curPos As Integer = CursorPos
        ' 10000 is a sentinel larger than any expected distance, so the first candidate always
        ' replaces it.
        Dim bestdiff As Integer = 10000
        Dim bestpos As Integer = -1
        For i As Integer = 0 To Math.Min(ChainText.Length - 1, curPos - 1)
            If ChainText(i) = "[" Then
                countOpen += 1
            ElseIf ChainText(i) = "]" Then
                countOpen -= 1
            End If
            If Char.IsUpper(ChainText(i)) AndAlso countOpen = 0 Then
                Dim diff As Integer = Math.Abs(i - curPos)
                If diff <= bestdiff Then
                    bestdiff = diff
                    bestpos = i
                End If
            End If
        Next
        countOpen = 0
        If bestpos > -1 AndAlso bestpos < ChainText.Length Then
            Dim ppos As Integer = bestpos
            tbCircuit.SelectionStart = ppos
            tbCircuit.SelectionLength = 0
        End If
    End Sub
    ''' <summary>
    ''' Inserts Element at the caret, adding "-" or parentheses from the neighbouring characters.
    ''' SerOrPar True inserts in series; False wraps the element as a parallel branch. The caret is
    ''' first moved to an element start so an insertion never splits a name like "Co".
    ''' </summary>
    Private Sub AddElement(ByVal Element As String, ByVal SerOrPar As Boolean)
        ' Check if cursor is at the beginning of an element. If not, correct it.
        SetCursorToNearestElementStart()

        Dim ChainText As String = tbCircuit.Text
        Dim ResultText As String = ""
        Dim InsertText As String = Element
        Dim Cursor As Integer = CursorPos
        Dim SelectionOffset As Integer = 0

        ' On an empty box a series element is inserted as is, and a parallel one as "(Element)"
        ' with the caret after it.
        If String.IsNullOrEmpty(ChainText) Then
            If SerOrPar Then
                ResultText = Element
                SelectionOffset = InsertText.Length
            Else
                ResultText = "(" & Element & ")"
                SelectionOffset = InsertText.Length + 2
            End If
        Else

            ' Letters are reduced to "o" (lowercase) or "O" (uppercase), so the rules below only
            ' distinguish letter, bracket, dash or nothing.
            Dim NextChar As String = ""
            If Cursor < ChainText.Length Then
                NextChar = ChainText(Cursor)
                If clsChainProvider.IsLowerLetter(NextChar) Then
                    NextChar = "o"
                ElseIf clsChainProvider.IsUpperLetter(NextChar) Then
                    NextChar = "O"
                End If
            End If
            Dim LastChar As String = ""
            If Cursor > 0 Then
                LastChar = ChainText(Cursor - 1)
                If clsChainProvider.IsLowerLetter(LastChar) Then
                    LastChar = "o"
                ElseIf clsChainProvider.IsUpperLetter(LastChar) Then
                    LastChar = "O"
                End If
            End If

            Dim Left As String = Strings.Left(ChainText, Cursor)
            Dim Right As String = Strings.Right(ChainText, tbCircuit.Text.Length - Cursor)
            If SerOrPar Then
                Dim sp As Boolean = Element.StartsWith("(")
                Dim ep As Boolean = Element.EndsWith(")")
                Dim lm As String = ""
                Dim rm As String = ""
                ' Series: a dash is needed after ")", or after a letter when the inserted text
                ' starts with "(". With "R", the caret at 1 and "(R)(C)", the result is
                ' "R-(R)(C)".
                If LastChar = ")" OrElse ((LastChar = "o" OrElse LastChar = "O") AndAlso sp) Then
                    lm = "-"
                End If
                If NextChar = "(" OrElse ((NextChar = "o" OrElse NextChar = "O") AndAlso ep) Then
                    rm = "-"
                End If
                InsertText = lm & Element & rm
            Else
                ' Parallel: with "R", the caret at 1 and "C", LastChar is "O", so lm becomes "-("
                ' and rm stays ")", giving "R-(C)".
                Dim lm As String = "("
                If LastChar = "o" OrElse LastChar = "O" Then
                    lm = "-("
                End If
                ' Between "(" and "-", and between "-" and ")", the matching bracket is left out.
                If LastChar = "(" AndAlso NextChar = "-" Then
                    lm = ""
                End If
                Dim rm As String = ")"
                If NextChar = "o" OrElse NextChar = "O" Then
                    rm = ")-"
                End If
                If LastChar = "-" AndAlso NextChar = ")" Then
                    rm = ""
                End If
                ' At line start before an uppercase letter the caret ends one char short. For "R",
                ' caret 0 and parallel "C", the insert is "(C)-", length 4, so the offset is 3 and
                ' the caret lands before "-".
                If LastChar = "" AndAlso NextChar = "O" Then
                    SelectionOffset -= 1
                End If
                InsertText = lm & Element & rm
            End If
            ResultText = Left & InsertText & Right
            SelectionOffset += InsertText.Length
        End If

        If Not ResultText = "" Then
            tbCircuit.Text = ResultText
            ' Clamps the new caret into 0 to Text.Length.
            tbCircuit.SelectionStart = Math.Max(Math.Min(Cursor + SelectionOffset, tbCircuit.Text.Length), 0)
        End If
        UpdateElementBackground()
        tbCircuit.Focus()
    End Sub
    ''' <summary>
    ''' The dont guard skips this while UpdateElementBackground rewrites the box with the same text.
    ''' </summary>
    Private Sub tbCircuit_TextChanged(sender As Object, e As EventArgs) Handles tbCircuit.TextChanged
        If dont Then Return
        Dim iserror As Boolean

        If Not tbCircuit.Text = "" Then
            ' Replace these chars by nothing
            Dim CharsToRemove As String() = {" ", "{", "}", "!", """", "§", "$", "%", "&", "/", "=", "+", "*", "<", ">", "|", "~", "°", "#", "'", "_", "?", "^", ".", ";"}
            Dim CleanString As String = tbCircuit.Text
            For Each s As String In CharsToRemove
                CleanString = Replace(CleanString, s, "")
            Next
            ' If anything was removed, assigning the cleaned text raises TextChanged again, and
            ' that nested call does the preview and validation, so this pass stops.
            If CleanString.Length <> tbCircuit.Text.Length Then
                tbCircuit.Text = CleanString
                Exit Sub
            End If
        End If

        'preview
        EquivalentCircuitPreview1.Circuit = tbCircuit.Text

        'check if string makes sense and display errors, if not
        Dim cirStr As String = Me.tbCircuit.Text
        iserror = Not clsChainProvider.CheckStr(cirStr, Provider)

        ' tbOptimized shows the cleaned-up form of every edit, valid or not.
        tbOptimized.Text = clsChainProvider.CleanupCircuit(tbCircuit.Text)

        'nice display
        If iserror = True And Not tbCircuit.Text = "" Then
            tbCircuit.ForeColor = Color.Red
            btnOk.Enabled = False
            pbImage.Image = My.Resources.Fail
            Dim ErrStr As String = tbCircuit.Text
            Dim errstr2 As String = Provider.CheckForErrors(ErrStr)
            ToolTip1.SetToolTip(pbImage, errstr2)
        ElseIf iserror = True And tbCircuit.Text = "" Then
            ToolTip1.SetToolTip(pbImage, "Circuit is empty!")
            tbCircuit.ForeColor = Color.Red
            btnOk.Enabled = False
            pbImage.Image = My.Resources.Fail
        Else
            ToolTip1.SetToolTip(pbImage, "No errors!")
            tbCircuit.ForeColor = Color.Green
            btnOk.Enabled = True
            pbImage.Image = (My.Resources.Apply)
        End If
    End Sub
    Private Sub btnCo_Click(sender As Object, e As EventArgs) Handles btnCo.Click
        AddElement("Co", False)
    End Sub
    Private Sub btnCd_Click(sender As Object, e As EventArgs) Handles btnCd.Click
        AddElement("Cd", False)
    End Sub
    Private Sub btnHv_Click(sender As Object, e As EventArgs) Handles btnHv.Click
        AddElement("Hv", False)
    End Sub
    ''' <summary>
    ''' The pair is already bracketed, so it goes in with series mode; the "ser" buttons below do
    ''' the opposite, wrapping a two-letter series pair as a new parallel branch.
    ''' </summary>
    Private Sub btnRPpar_Click(sender As Object, e As EventArgs) Handles btnRPpar.Click
        AddElement("(R)(P)", True)
    End Sub
    Private Sub btnRCpar_Click(sender As Object, e As EventArgs) Handles btnRCpar.Click
        AddElement("(R)(C)", True)
    End Sub
    Private Sub btnRPser_Click(sender As Object, e As EventArgs) Handles btnRPser.Click
        AddElement("RP", False)
    End Sub
    Private Sub btnRCser_Click(sender As Object, e As EventArgs) Handles btnRCser.Click
        AddElement("RC", False)
    End Sub
    ''' <summary>
    ''' The control's width grows or shrinks by exactly the panel width, so the rest of the layout
    ''' keeps its size.
    ''' </summary>
    Private Sub btnExpand_Click(sender As Object, e As EventArgs) Handles btnExpand.Click
        If (Not pnlQuickReference.Visible) Then
            pnlQuickReference.Visible = True
            Me.Width += pnlQuickReference.Width
            btnExpand.Image = My.Resources.PfeilR
        Else
            pnlQuickReference.Visible = False
            Me.Width -= pnlQuickReference.Width
            btnExpand.Image = My.Resources.PfeilL
        End If
    End Sub

    Private Sub btnClear_Click_1(sender As Object, e As EventArgs) Handles btnClear.Click
        tbCircuit.Text = ""
        tbCircuit.Focus()
    End Sub

    ''' <summary>
    ''' Writing the cleaned text back raises TextChanged before OKClicked, so validation and preview
    ''' match what subscribers read from Circuit.
    ''' </summary>
    Private Sub btnOkSingle_Click(sender As Object, e As EventArgs) Handles btnOk.Click
        ' Optimize circuit?
        If tbCircuit.Text <> "" Then
            tbCircuit.Text = clsChainProvider.CleanupCircuit(tbCircuit.Text)
        End If
        RaiseEvent OKClicked(Me, e)
    End Sub
    ''' <summary>
    ''' Cancel also cleans up the text before raising its event.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Optimize circuit?
        If tbCircuit.Text <> "" Then
            tbCircuit.Text = clsChainProvider.CleanupCircuit(tbCircuit.Text)
        End If
        RaiseEvent CancelClicked(Me, e)
    End Sub

    ''' <summary>
    ''' Appends text with a background colour by selecting the end first. The colour is then reset
    ''' so later typing is not tinted.
    ''' </summary>
    Private Shared Sub AppendText(box As RichTextBox, text As String, color As Color)
        box.SelectionStart = box.TextLength
        box.SelectionLength = 0
        box.SelectionBackColor = color
        box.AppendText(text)
        box.SelectionBackColor = box.BackColor
    End Sub
    ''' <summary>
    ''' Highlights the element under the caret by rebuilding tbCircuit in coloured pieces. It is
    ''' skipped while shift or a mouse button is held, so a selection being made is not destroyed.
    ''' Setting dont stops the rebuild from triggering TextChanged, and the saved selection is
    ''' restored at the end.
    ''' </summary>
    Private Sub UpdateElementBackground()
        If shiftdown Or mdown Then Return
        If Me.dont Then Return
        Me.dont = True
        Dim sst As Integer = tbCircuit.SelectionStart
        Dim sl As Integer = tbCircuit.SelectionLength
        Dim curr_ele As String = ""
        Dim ele_index As Integer = -1

        Dim cp As Integer = CursorPos
        ' ele_index and curr_ele are filled by the provider; ele_index stays -1 when no element is
        ' found.
        clsChainProvider.GetElementAtPosition(tbCircuit.Text, cp, ele_index, curr_ele)

        ' Mid is 1-based, so ele_index + 1 is the element's first char. For "R-C" with "C" at 2:
        ' s1 is "R-", s2 is "C" and s3 is empty.
        If ele_index > 0 Then
            Dim s1 = Strings.Left(tbCircuit.Text, ele_index)
            Dim s2 = Mid(tbCircuit.Text, ele_index + 1, curr_ele.Length)
            Dim s3 = Strings.Right(tbCircuit.Text, tbCircuit.Text.Length - (ele_index + curr_ele.Length))
            tbCircuit.Text = ""
            AppendText(tbCircuit, s1, Color.GhostWhite)
            AppendText(tbCircuit, s2, Color.PeachPuff)
            AppendText(tbCircuit, s3, Color.GhostWhite)
        ElseIf ele_index = 0 Then
            Dim s1 = Strings.Left(tbCircuit.Text, curr_ele.Length)
            Dim s3 = Strings.Right(tbCircuit.Text, tbCircuit.Text.Length - curr_ele.Length)
            tbCircuit.Text = ""
            AppendText(tbCircuit, s1, Color.PeachPuff)
            AppendText(tbCircuit, s3, Color.GhostWhite)
        Else
            ' With no element under the caret the text is re-appended plain, dropping any earlier
            ' highlight.
            Dim temp As String = tbCircuit.Text
            tbCircuit.Text = ""
            tbCircuit.AppendText(temp)
        End If

        tbCircuit.SelectionStart = sst
        tbCircuit.SelectionLength = sl
        Me.dont = False
    End Sub
    ''' <summary>
    ''' True while UpdateElementBackground rewrites the box; TextChanged and nested
    ''' UpdateElementBackground calls return early.
    ''' </summary>
    Private dont As Boolean = False
    ''' <summary>
    ''' Set between shift KeyDown and KeyUp or Leave, so highlighting waits until a keyboard
    ''' selection is finished.
    ''' </summary>
    Private shiftdown As Boolean = False
    Private Sub tbCircuit_KeyDown(sender As Object, e As KeyEventArgs) Handles tbCircuit.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            shiftdown = True
        End If
    End Sub
    ''' <summary>
    ''' Blocks typed symbols early; anything that gets in another way is stripped in TextChanged.
    ''' </summary>
    Private Sub tbCircuit_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tbCircuit.KeyPress
        ' Only letters, digits, control keys and these chars are accepted from the keyboard.
        Dim validkeys As String = "()-[]," ' we allow these chars in tbcircuit
        If Not Char.IsControl(e.KeyChar) AndAlso Not Char.IsLetter(e.KeyChar) AndAlso Not Char.IsDigit(e.KeyChar) AndAlso Not validkeys.Contains(e.KeyChar) Then
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Returns Nothing when the caret is inside a "{title}_" prefix of a valid string. For "{T}_R",
    ''' IndexOf("}_") is 2, so columns 0 to 3 count as title. It also returns Nothing when no
    ''' element is found.
    ''' </summary>
    Private Function GetElementUnderCursor() As String
        Dim curPos As Integer = CursorPos
        If clsChainProvider.CheckStr(tbCircuit.Text, Provider) AndAlso tbCircuit.Text.Contains("}_") AndAlso curPos < tbCircuit.Text.IndexOf("}_") + 2 Then
            Return Nothing
        End If

        Dim curr_ele As String = ""
        Dim ele_index As Integer = -1

        clsChainProvider.GetElementAtPosition(tbCircuit.Text, curPos, ele_index, curr_ele)
        If ele_index <> -1 Then Return curr_ele

        Return Nothing
    End Function
    ''' <summary>
    ''' Replaces the element under the caret with newele, with the same title guard as
    ''' GetElementUnderCursor. For "R-Co" with the caret at 3 and "L", the text becomes "R-L" and
    ''' the caret is clamped to 2, one before the new length.
    ''' </summary>
    Private Sub ChangeElementAtCursorTo(ByVal newele As String)
        Dim curPos As Integer = CursorPos

        If clsChainProvider.CheckStr(tbCircuit.Text, Provider) AndAlso tbCircuit.Text.Contains("}_") AndAlso curPos < tbCircuit.Text.IndexOf("}_") + 2 Then
            Exit Sub
        End If

        Dim curr_ele As String = ""
        Dim ele_index As Integer = -1

        clsChainProvider.GetElementAtPosition(tbCircuit.Text, curPos, ele_index, curr_ele)

        If ele_index <> -1 Then
            Dim s1 = Strings.Left(tbCircuit.Text, ele_index)
            Dim s2 = newele
            Dim s3 = Strings.Right(tbCircuit.Text, tbCircuit.Text.Length - (ele_index + curr_ele.Length))
            Dim newtext = s1 + s2 + s3
            curPos = Math.Max(Math.Min(curPos, newtext.Length - 1), 0)
            tbCircuit.Text = newtext
            tbCircuit.SelectionStart = curPos
        End If

        UpdateElementBackground()
    End Sub
    Private Sub HandleChangeTo(sender As Object, e As EventArgs)
        ChangeElementAtCursorTo(CType(sender, ToolStripMenuItem).Tag.ToString)
    End Sub
    ''' <summary>
    ''' Rebuilds the submenu on every opening so it follows the provider's current elements; Clear
    ''' keeps items from piling up. Each item's Tag carries the element name for HandleChangeTo.
    ''' </summary>
    Private Sub cmsEditElement_Opening(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles cmsEditElement.Opening
        Dim elements() As String = Provider.ActiveElements

        cmiChangeTo.DropDownItems.Clear()
        For Each el As String In elements
            Dim menuitem As New ToolStripMenuItem(el)
            menuitem.Tag = el
            AddHandler menuitem.Click, AddressOf HandleChangeTo
            cmiChangeTo.DropDownItems.Add(menuitem)
        Next
    End Sub
    ''' <summary>
    ''' Once keys are released, the highlight and the preview's selection follow the caret.
    ''' </summary>
    Private Sub tbCircuit_KeyUp(sender As Object, e As KeyEventArgs) Handles tbCircuit.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            shiftdown = False
        End If
        UpdateElementBackground()

        ' update selected element in preview
        EquivalentCircuitPreview1.SelectByTextboxSelection(tbCircuit)
    End Sub
    ''' <summary>
    ''' Clears the shift flag when focus leaves, so a KeyUp sent elsewhere cannot block highlighting
    ''' for good.
    ''' </summary>
    Private Sub tbCircuit_Leave(sender As Object, e As EventArgs) Handles tbCircuit.Leave
        shiftdown = False
    End Sub

    ''' <summary>
    ''' True while a mouse button is held in tbCircuit; highlighting waits for MouseUp.
    ''' </summary>
    Private mdown As Boolean = False
    Private Sub tbCircuit_MouseDown(sender As Object, e As MouseEventArgs) Handles tbCircuit.MouseDown
        mdown = True
    End Sub
    ''' <summary>
    ''' During a drag the preview follows the selection live, while the highlight is only redrawn on
    ''' MouseUp.
    ''' </summary>
    Private Sub tbCircuit_MouseMove(sender As Object, e As MouseEventArgs) Handles tbCircuit.MouseMove
        If mdown Then EquivalentCircuitPreview1.SelectByTextboxSelection(tbCircuit)
    End Sub
    Private Sub tbCircuit_MouseUp(sender As Object, e As MouseEventArgs) Handles tbCircuit.MouseUp
        mdown = False
        UpdateElementBackground()
        EquivalentCircuitPreview1.SelectByTextboxSelection(tbCircuit)
    End Sub

    ''' <summary>
    ''' Returns focus to the circuit box so the caret stays ready for the next insertion.
    ''' </summary>
    Private Sub cbSer_CheckedChanged(sender As Object, e As EventArgs) Handles cbSer.CheckedChanged
        tbCircuit.Focus()
    End Sub
    ''' <summary>
    ''' An ElementIndex of -1 means no element was hit; otherwise the caret jumps to that element's
    ''' position in the string before highlighting.
    ''' </summary>
    Private Sub EquivalentCircuitPreview1_CircuitElementClicked(sender As Object, e As EquivalentCircuitPreview.ElementClickedEventArgs) Handles EquivalentCircuitPreview1.CircuitElementClicked
        If e.ElementIndex > -1 Then
            tbCircuit.SelectionStart = e.ElementStringPosition
            tbCircuit.SelectionLength = 0
        End If
        UpdateElementBackground()
        tbCircuit.Focus()
    End Sub
    Private Sub CircuitLibrary1_CircuitClicked(sender As Object, e As CircuitImageList.CircuitClickedEventArgs) Handles CircuitLibrary1.CircuitClicked
        ' Goes through the Circuit setter, so a library entry's title part goes into tbTitle.
        Circuit = e.CircuitClicked
    End Sub
    Private Sub AddCurrentChainToLibraryToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AddCurrentChainToLibraryToolStripMenuItem.Click
        ' Only the chain part is stored; the title is left out of the library entry.
        CircuitLibrary1.AddUserdefinedCircuit(clsChainProvider.GetChainPart(Circuit))
    End Sub

    ''' <summary>
    ''' The dialog is owned by the parent form. Its result replaces the whole chain, and validation
    ''' runs through TextChanged.
    ''' </summary>
    Private Sub btnCreateDebyeModel_Click(sender As Object, e As EventArgs) Handles btnCreateDebyeModel.Click
        Using builder As New frmBuildDebye
            If builder.ShowDialog(ParentForm) = DialogResult.OK Then
                tbCircuit.Text = builder.SelectedModel
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Pre-fills the wizard with the element under the caret, if any. Its result is then inserted
    ''' at the caret in series mode instead of replacing that element.
    ''' </summary>
    Private Sub btnTLMWizard_Click(sender As Object, e As EventArgs) Handles btnTLMWizard.Click
        Using tlm As New TLMWizard(Provider, BasePath, UserPath)
            Dim eut As String = GetElementUnderCursor()
            If Not eut Is Nothing Then
                tlm.Circuit = eut
            End If
            If tlm.ShowDialog(ParentForm) = DialogResult.OK Then
                AddElement(tlm.Circuit, True)
            End If
        End Using
    End Sub

    ''' <summary>
    ''' Saves the user circuits after every change to the list, to the same file Initialize loads.
    ''' </summary>
    Private Sub CircuitLibrary1_CircuitListStructureChanged(sender As Object, e As EventArgs) Handles CircuitLibrary1.CircuitListStructureChanged
        CircuitLibrary1.SaveUserDefined(Path.Combine(UserPath, "UserCircuits.xml"))
    End Sub
End Class
End Namespace
