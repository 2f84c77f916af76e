' Parses and checks circuit strings of the form {Title}_Chain, turns them into Chain trees, and
' draws those trees as bitmaps. A string usually passes through CleanupCircuit and CheckForErrors.
' ChainFromString then applies ForwardReplace so that bracketed parameters survive splitting, and
' ChainFromStringInter recursively splits on top-level dashes (SplitByStrich) and round-bracket
' groups (SplitByKlammern) until only element runs remain, which GetElementsFromString tokenizes.
' Element tokens are resolved against a registry that RefreshAvailableObjects builds, in which
' ElementDict maps each abbreviation to its index in AvailableElements. The constructor builds
' that registry before any parsing, and edits to UserElements only take effect once
' RefreshAvailableObjects runs again. GetChainImage measures a parsed chain and hands the drawing
' to the chain itself.
Imports System.Text.RegularExpressions
Imports System.Text

Namespace EquivalentCircuitv2

    ''' <summary>
    ''' Shared members work on strings alone; instance members need the element registry that the
    ''' constructor builds.
    ''' </summary>
    Public Class clsChainProvider

        ''' <summary>
        ''' Extra element prototypes added on top of the reflected ones. RefreshAvailableObjects is
        ''' the only place they are merged into the registry, and a built-in type with the same
        ''' Abbreviation wins over them.
        ''' </summary>
        Public UserElements As List(Of CircuitElement) = New List(Of CircuitElement)

        ''' <summary>
        ''' Prototype instances, built-in ones first and then user ones. GetNewElementFromString and
        ''' LoadedElements hand out Clone() results of these rather than the prototypes themselves.
        ''' </summary>
        Private AvailableElements As List(Of CircuitElement)
        ''' <summary>
        ''' Maps an Abbreviation to its index in AvailableElements. Both are rebuilt together, so an
        ''' index stays valid only until the next RefreshAvailableObjects.
        ''' </summary>
        Private ElementDict As Dictionary(Of String, Integer)

        ''' <summary>
        ''' Matches an optional "{title}_" prefix followed by the chain characters. '*', '+' and '='
        ''' are allowed because ForwardReplace puts them in place of bracketed '(', ')' and '-'. A
        ''' match that stops short of the whole string is how CheckForErrors detects stray
        ''' characters.
        ''' </summary>
        Private Shared chainrx As Regex = New Regex("(?:\{(?'title'.*)\}_)?(?'chain'[a-zA-Z0-9\(\)\-,\[\]\*\+\=\#]*)")
        ''' <summary>
        ''' Matches one element token: an uppercase letter followed by lowercase letters, digits,
        ''' commas and square brackets.
        ''' </summary>
        Private Shared rx As Regex = New Regex("[A-Z][a-z0-9,\[\]]*")

        ''' <summary>
        ''' Returns the text between the braces of a leading "{title}_", or an empty string when
        ''' there is none.
        ''' </summary>
        Public Shared Function GetTitlePart(Input As String) As String
            If String.IsNullOrEmpty(Input) Then
                Return String.Empty
            End If
            Return chainrx.Match(Input).Groups("title").Value
        End Function

        ''' <summary>
        ''' Returns what follows the optional title prefix, up to the first character the chain
        ''' pattern does not allow.
        ''' </summary>
        Public Shared Function GetChainPart(Input As String) As String
            If String.IsNullOrEmpty(Input) Then
                Return String.Empty
            End If
            Return chainrx.Match(Input).Groups("chain").Value
        End Function

        ''' <summary>
        ''' Reverses GetTitlePart and GetChainPart: title "A" and model "R-C" give "{A}_R-C". An
        ''' empty model gives an empty result even when a title is given, and an empty title gives
        ''' the bare model.
        ''' </summary>
        Public Shared Function CombineModelString(title As String, model As String) As String
            If String.IsNullOrEmpty(model) Then
                Return ""
            End If
            If String.IsNullOrEmpty(title) Then
                Return model
            End If
            Return $"{{{title}}}_{model}"
        End Function

        ''' <summary>
        ''' Drops the character at 1-based position pos and returns the text on each side; for s
        ''' "R-C" and pos 2 the parts are "R" and "C".
        ''' </summary>
        Private Function SplitAt(s As String, pos As Integer) As Tuple(Of String, String)
            Dim leftPart As String = Left(s, pos - 1)
            Dim rightPart As String = Right(s, s.Length - pos)
            Return New Tuple(Of String, String)(leftPart, rightPart)
        End Function

        ''' <summary>
        ''' Inside square brackets, at any nesting depth, swaps '(' ')' '-' for '*' '+' '=' so that
        ''' the structural splitters, which only look for round brackets and dashes, pass over
        ''' element parameters. "Tlmx[R-(C)]" becomes "Tlmx[R=*C+]"; the square brackets themselves
        ''' are kept.
        ''' </summary>
        Private Shared Function ForwardReplace(s As String) As String
            If String.IsNullOrEmpty(s) Then
                Return s
            End If

            Dim result As StringBuilder = New StringBuilder()
            Dim bracketcount As Integer = 0
            For i As Integer = 0 To s.Length - 1
                If s(i) = "[" Then
                    bracketcount += 1
                End If
                If s(i) = "]" Then
                    bracketcount -= 1
                End If
                If bracketcount > 0 Then
                    If s(i) = "(" Then
                        result.Append("*")
                    ElseIf s(i) = ")" Then
                        result.Append("+")
                    ElseIf s(i) = "-" Then
                        result.Append("=")
                    Else
                        result.Append(s(i))
                    End If
                Else
                    result.Append(s(i))
                End If
            Next
            Return result.ToString()
        End Function

        ''' <summary>
        ''' Undoes ForwardReplace inside square brackets only; '*', '+' and '=' outside brackets are
        ''' copied unchanged.
        ''' </summary>
        Private Shared Function BackwardReplace(s As String) As String
            If String.IsNullOrEmpty(s) Then
                Return s
            End If

            Dim result As StringBuilder = New StringBuilder()
            Dim bracketcount As Integer = 0
            For i As Integer = 0 To s.Length - 1
                If s(i) = "[" Then
                    bracketcount += 1
                End If
                If s(i) = "]" Then
                    bracketcount -= 1
                End If
                If bracketcount > 0 Then
                    If s(i) = "*" Then
                        result.Append("(")
                    ElseIf s(i) = "+" Then
                        result.Append(")")
                    ElseIf s(i) = "=" Then
                        result.Append("-")
                    Else
                        result.Append(s(i))
                    End If
                Else
                    result.Append(s(i))
                End If
            Next
            Return result.ToString()
        End Function

        ''' <summary>
        ''' Splits at each '-' that lies outside round brackets. Dash positions are 0-based while
        ''' Mid and Right are 1-based, hence the +1 and +2 offsets. Tracing "R-(C)(R-C)-L": the
        ''' top-level dashes sit at 1 and 10, giving "R", "(C)(R-C)" and "L". The input must be
        ''' non-empty and hold at least one top-level dash, which ChainFromStringInter checks with
        ''' IsSerials first.
        ''' </summary>
        Private Shared Function SplitByStrich(s As String) As String()
            Dim strichpositions As List(Of Integer) = New List(Of Integer)()
            Dim subs As List(Of String) = New List(Of String)()
            Dim pos As Integer = 0
            Dim openingklammern As Integer = 0
            Do
                If s(pos) = "(" Then
                    openingklammern += 1
                End If
                If s(pos) = ")" Then
                    openingklammern -= 1
                End If
                If s(pos) = "-" AndAlso openingklammern = 0 Then
                    strichpositions.Add(pos)
                End If
                pos += 1
            Loop While pos <> s.Count

            ' lastpos is the 1-based start of the next piece, just after the previous dash.
            Dim lastpos As Integer = 1
            For i As Integer = 0 To strichpositions.Count - 1
                Dim sub0 As String
                sub0 = Mid(s, lastpos, strichpositions(i) + 1 - lastpos)
                subs.Add(sub0)
                lastpos = strichpositions(i) + 2
            Next
            ' Adds the piece after the last dash.
            subs.Add(Right(s, s.Length - 1 - strichpositions(strichpositions.Count - 1)))
            Return subs.ToArray()
        End Function

        ''' <summary>
        ''' Returns the contents of each top-level round-bracket group with the outer brackets
        ''' removed, so "(R)(C-L)" gives "R" and "C-L". Text before the first group and between
        ''' groups is skipped. A string without '(' comes back whole, and one whose only '(' is its
        ''' last character gives a single empty string.
        ''' </summary>
        Private Shared Function SplitByKlammern(s As String) As String()
            Dim pos As Integer = 0
            Dim subs As List(Of String) = New List(Of String)()
            Dim klammern As Integer = 0
            ' Finds the first '('; afterwards pos points just past it and klammern is 1.
            Do
                If s(pos) = "(" Then
                    klammern += 1
                End If
                pos += 1
            Loop While Not (klammern > 0 Or pos = s.Count)

            If klammern = 0 Then
                Return New String() {s}
            End If

            'pos alter then beginning of a paralllel bracket
            If pos = s.Count Then
                Return New String() {""}
            End If

            Do
                Dim tmp As String = ""
                Do
                    If s(pos) = "(" Then
                        klammern += 1
                    End If
                    If s(pos) = ")" Then
                        klammern -= 1
                    End If
                    ' Leaves out the ')' that closes a group and the '(' that opens the next one,
                    ' while nested brackets stay in the branch text.
                    If Not ((s(pos) = ")" AndAlso klammern = 0) Or (s(pos) = "(" AndAlso klammern = 1)) Then
                        tmp = tmp & s(pos)
                    End If
                    pos += 1
                Loop While Not (pos = s.Count Or klammern = 0)
                subs.Add(tmp)
                ' After a group closes, skips anything up to the next '('.
                If Not (pos = s.Count) Then
                    If s(pos) <> "(" Then
                        Do
                            pos += 1
                        Loop While (pos <> s.Count AndAlso s(pos) <> "(")
                    End If
                End If
            Loop While pos <> s.Count
            Return subs.ToArray()
        End Function

        ''' <summary>
        ''' True when some '-' after the first character lies outside round brackets. "R-C" and
        ''' "R-(C)(L)" count as serial; "(R-C)" and "(R)(C)" do not. The scan stops at the first
        ''' such dash.
        ''' </summary>
        Private Shared Function IsSerials(s As String) As Boolean
            If s = "" Then
                Return False
            End If

            Dim pos As Integer = 0
            Dim openingklammern As Integer = 0
            Do
                If s(pos) = "(" Then
                    openingklammern += 1
                End If
                If s(pos) = ")" Then
                    openingklammern -= 1
                End If
                pos += 1
            Loop While pos <> s.Count AndAlso Not (s(pos) = "-" And openingklammern = 0)
            If pos < s.Count AndAlso openingklammern = 0 Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Returns the distinct element tokens of the chain part, with the title excluded;
        ''' "R-Cpe-R" gives "R" and "Cpe".
        ''' </summary>
        Public Shared Function GetContainedElements(Circuit As String) As List(Of String)
            Dim matches As MatchCollection = rx.Matches(GetChainPart(Circuit))
            Dim elements As List(Of String) = New List(Of String)()
            For Each m As Match In matches
                elements.Add(m.Value)
            Next
            Return elements.Distinct().ToList()
        End Function

        ''' <summary>
        ''' Finds the element token that covers a 0-based position and returns its start index and
        ''' text through the ByRef arguments. It returns -1 and an empty string for a position
        ''' outside the string, for a '-', or for a round bracket that is not inside square
        ''' brackets. Square-bracket depth (bc) is tracked so that uppercase letters and brackets
        ''' inside parameters stay part of the enclosing element. Characters that match neither
        ''' branch, such as '{' or '_', leave both outputs as the caller passed them; CheckForErrors
        ''' presets them to -1 and empty.
        ''' </summary>
        Public Shared Sub GetElementAtPosition(chain As String, position As Integer, ByRef ElementStart As Integer, ByRef ElementType As String)
            If position < 0 Or position > chain.Length - 1 OrElse "-".Contains(chain(position)) Then
                ElementStart = -1
                ElementType = ""
                Return
            End If

            ' Handles characters that can only sit inside an element: lowercase letters, digits,
            ' '#', commas, and square or round brackets.
            If IsElementBodyChar(chain(position)) = True OrElse chain(position) = "," OrElse chain(position) = "[" OrElse chain(position) = "]" OrElse chain(position) = "(" OrElse chain(position) = ")" Then
                ' Sets bc to the square-bracket depth just before position.
                Dim bc As Integer = 0
                For i As Integer = 0 To position - 1
                    If chain(i) = "[" Then
                        bc += 1
                    End If
                    If chain(i) = "]" Then
                        bc -= 1
                    End If
                Next
                If bc = 0 AndAlso (chain(position) = "(" OrElse chain(position) = ")") Then
                    ElementStart = -1
                    ElementType = ""
                    Return
                End If

                ' Walks left to the element's uppercase head at depth zero; stepping left past '['
                ' lowers the depth and past ']' raises it. For "R-Cpe" at position 3, this stops
                ' at the 'C' at index 2. The loop also stops on '_', and then the start is the
                ' character after it.
                Do
                    position -= 1
                    If position >= 0 Then
                        If chain(position) = "[" Then
                            bc -= 1
                        End If
                        If chain(position) = "]" Then
                            bc += 1
                        End If
                    End If
                    If position = -1 OrElse bc = 0 AndAlso Char.IsUpper(chain(position)) Then
                        Exit Do
                    End If
                Loop While chain(position) <> "_"
                ' No head was found before the start of the string.
                If position = -1 Then
                    ElementStart = -1
                    ElementType = ""
                    Return
                End If

                If chain(position) = "_" Then
                    position += 1
                End If

                ' Collects the token from left to right until the end of the string, or, at depth
                ' zero, until an uppercase letter, '-' or '(' comes next. The "R-Cpe" trace ends
                ' with ElementType "Cpe" and ElementStart 2.
                ElementStart = position
                ElementType = ""
                bc = 0
                Do
                    ElementType = ElementType & chain(position)
                    If chain(position) = "[" Then
                        bc += 1
                    ElseIf chain(position) = "]" Then
                        bc -= 1
                    End If
                    position += 1
                    If position > chain.Length - 1 Then
                        Return
                    End If
                    If bc = 0 Then
                        If Char.IsUpper(chain(position)) OrElse chain(position) = "-" Then
                            Return
                        End If
                        If chain(position) = "(" Then
                            Exit Do
                        End If
                    End If
                Loop
                Return
            End If

            ' Handles an uppercase letter. Outside square brackets the letter is itself the head;
            ' inside them, the loop below walks back to the head of the enclosing element, or to
            ' index 0.
            If Char.IsUpper(chain(position)) = True Then
                ElementType = ""
                Dim bc As Integer = 0
                For i As Integer = 0 To position - 1
                    If chain(i) = "[" Then
                        bc += 1
                    ElseIf chain(i) = "]" Then
                        bc -= 1
                    End If
                Next

                If bc > 0 Then
                    Do
                        position -= 1
                        If chain(position) = "[" Then
                            bc -= 1
                        ElseIf chain(position) = "]" Then
                            bc += 1
                        End If
                        If position = 0 Then
                            GoTo gotstart
                        End If
                    Loop While bc <> 0 OrElse Char.IsUpper(chain(position)) = False
                End If
gotstart:
                ElementStart = position
                ' Collects the token forwards; at depth zero it stops before an uppercase letter,
                ' '-', '(' or ')'. AndAlso binds tighter than OrElse, so while bc is not zero only
                ' the end of the string stops it.
                Do
                    ElementType = ElementType & chain(position)
                    If chain(position) = "[" Then
                        bc += 1
                    ElseIf chain(position) = "]" Then
                        bc -= 1
                    End If
                    position += 1
                    If position > chain.Length - 1 Then
                        Return
                    End If
                Loop While bc <> 0 OrElse Char.IsUpper(chain(position)) = False AndAlso chain(position) <> "-" AndAlso chain(position) <> "(" AndAlso chain(position) <> ")"
            End If
        End Sub

        ''' <summary>
        ''' True for characters that can follow an element's head: lowercase letters, digits and
        ''' '#'.
        ''' </summary>
        Public Shared Function IsLowerLetter(s As String) As Boolean
            If (New String() {"(", ")", "-", "{", "}", "_"}).Contains(s) OrElse Not IsElementBodyChar(s) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' True for an uppercase letter.
        ''' </summary>
        Public Shared Function IsUpperLetter(s As String) As Boolean
            If (New String() {"(", ")", "-", "{", "}", "_"}).Contains(s) OrElse Not Char.IsUpper(s) Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Returns each problem found as a line ending in vbCrLf, with 1-based positions, or an
        ''' empty string when nothing is found. A string that the chain pattern does not cover fully
        ''' returns the single format message at once, and no other check runs.
        ''' </summary>
        Public Function CheckForErrors(circ As String) As String
            Dim errors As String = ""
            If Not chainrx.IsMatch(circ) OrElse chainrx.Match(circ).Value.Length < circ.Length Then
                Return "The chain does not match the general format of {Title}_Chain, where {Title}_ is optional."
            End If

            Dim OpenedKlammern As Integer = 0
            Dim ClosedKlammern As Integer = 0
            ' ActiveElements is rebuilt and sorted on every access, so it is read only once here.
            Dim el As String() = ActiveElements
            Dim OpeningBracketsWithoutNames As List(Of Integer) = New List(Of Integer)()
            Dim ClosingBracketsWithoutNames As List(Of Integer) = New List(Of Integer)()
            Dim CorruptedElements As List(Of Integer) = New List(Of Integer)()
            For i As Integer = 0 To circ.Length - 1
                Dim c As String = circ(i)
                Select Case c
                    Case "("
                        OpenedKlammern += 1
                    Case ")"
                        ClosedKlammern += 1
                End Select

                ' Records a letter directly before '(' or directly after ')'. For "R(C)" this
                ' records index 0, reported as "R( found at position: 1".
                If i < circ.Length - 1 Then
                    If Char.IsLetter(circ(i)) = True AndAlso circ(i + 1) = "(" Then
                        OpeningBracketsWithoutNames.Add(i)
                    End If
                    If Char.IsLetter(circ(i + 1)) = True AndAlso circ(i) = ")" Then
                        ClosingBracketsWithoutNames.Add(i)
                    End If
                End If

                ' A run of lowercase letters, digits or '#' must start right after an uppercase
                ' letter, and every character of a run that does not is reported. "Rab" passes,
                ' while "-ab" reports positions 2 and 3.
                If IsLowerLetter(circ(i)) Then
                    Dim ii As Integer = i
                    Do
                        ii -= 1
                    Loop While ii <> -1 AndAlso IsLowerLetter(circ(ii))
                    If ii = -1 OrElse Not IsUpperLetter(circ(ii)) Then
                        CorruptedElements.Add(i)
                    End If
                End If
            Next

            ' Walks the string element by element: a found token moves pos on by its length, and
            ' anything else moves it by one. A token whose text is not an active abbreviation is
            ' recorded once per start index.
            Dim pos As Integer = 0
            Dim invalidelements As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)()
            Do
                Dim type As String = ""
                Dim start As Integer = -1
                GetElementAtPosition(circ, pos, start, type)
                If start <> -1 Then
                    If Not el.Contains(type) AndAlso Not invalidelements.ContainsKey(start) Then
                        invalidelements.Add(start, type)
                    End If

                    pos = pos + type.Length
                Else
                    pos += 1
                End If
            Loop While pos < circ.Length

            ' Reports the bracket count first, then letters next to brackets, unknown elements and
            ' headless runs, each group in the order it was found.
            If OpenedKlammern <> ClosedKlammern Then
                errors = errors & "Bracket count mismatch: " & OpenedKlammern.ToString() & " open, " & ClosedKlammern.ToString() & " closed" & vbCrLf
            End If
            For Each p As Integer In OpeningBracketsWithoutNames
                errors = errors & circ(p) & "( found at position: " & (p + 1).ToString() & vbCrLf
            Next
            For Each p As Integer In ClosingBracketsWithoutNames
                errors = errors & ")" & circ(p + 1) & " found at position: " & (p + 1).ToString() & vbCrLf
            Next
            For Each p As KeyValuePair(Of Integer, String) In invalidelements
                errors = errors & "Invalid element found at position: " & (p.Key + 1).ToString() & " (" & p.Value & ")" & vbCrLf
            Next
            For Each p As Integer In CorruptedElements
                errors = errors & "Element without a leading uppercase letter found at position: " & (p + 1).ToString() & vbCrLf
            Next
            Return errors
        End Function

        ''' <summary>
        ''' Repeats CleanupCircuitIntern until a pass changes nothing, because one removal can
        ''' expose another. "R-()-C" becomes "R--C", then "R-C", then "RC" within the first pass,
        ''' and the second pass confirms the result.
        ''' </summary>
        Public Shared Function CleanupCircuit(circ As String) As String
            Dim circtmp As String = circ
            Do
                Dim circ0 As String = CleanupCircuitIntern(circtmp)
                If circ0 = circtmp Then
                    Return circ0
                End If
                circtmp = circ0
            Loop
        End Function

        ''' <summary>
        ''' Runs one normalisation pass. It removes empty "()", a trailing '(' and doubled dashes,
        ''' and unwraps round-bracket groups that stand alone. It also deletes a '-' between an
        ''' element and anything other than '(', and appends ')' for each '(' left open.
        ''' </summary>
        Private Shared Function CleanupCircuitIntern(circ As String) As String
            Dim circuit As String = circ
            If circuit = "" Then
                Return circuit
            End If

            circuit = circuit.Replace("()", "")
            If circuit.EndsWith("(") Then
                circuit = circuit.Substring(0, circuit.Length - 1)
            End If
            While circuit.Contains("--")
                circuit = circuit.Replace("--", "-")
            End While
            ' Checks each '(' that does not directly follow ')', i.e. the first group of a run,
            ' and finds its matching ')'. If no '(' follows that bracket, the run has a single
            ' group and both brackets are marked for deletion: "R-(C)-L" becomes "R-C-L", and the
            ' dash pass then turns it into "RCL". Groups followed by another group, as in
            ' "(R)(C)", stay.
            Dim pos As Integer = -1
            Dim Brackets2Delete As List(Of Integer) = New List(Of Integer)()
            Do
                pos += 1
                If pos < circuit.Length AndAlso circuit(pos) <> "(" Then
                    Continue Do
                End If
                If pos >= circuit.Length - 1 Then
                    Exit Do
                End If
                If (pos > 0 AndAlso circuit(pos - 1) <> ")") Or pos = 0 Then
                    Dim k As Integer = 1
                    Dim kstart As Integer = pos
                    Do
                        pos += 1
                        If pos <= circuit.Count() - 1 Then
                            If circuit(pos) = ")" Then
                                k -= 1
                            End If
                            If circuit(pos) = "(" Then
                                k += 1
                            End If
                        End If
                    Loop While pos < circuit.Length AndAlso k <> 0
                    ' If the group never closes, pos ends past the string, so only the opening
                    ' bracket's index refers to a character.
                    If pos >= circuit.Length - 1 OrElse circuit(pos + 1) <> "(" Then
                        Brackets2Delete.Add(kstart)
                        Brackets2Delete.Add(pos)
                    End If
                End If
                If pos >= circuit.Length - 1 Then
                    Exit Do
                End If
            Loop
            Dim circ2 As String = ""
            For i As Integer = 0 To circuit.Count() - 1
                If Not Brackets2Delete.Contains(i) Then
                    circ2 = circ2 & circuit(i)
                End If
            Next
            circuit = circ2
            If String.IsNullOrEmpty(circuit) Then
                Return circuit
            End If

            ' Scans each element token (uppercase head plus body characters) and marks a directly
            ' following '-' for deletion unless '(' comes after it, since GetElementsFromString
            ' already reads adjacent elements as one serial run. A dash among the last two
            ' characters is left alone by the bound check.
            pos = 0
            Brackets2Delete = New List(Of Integer)()
            Do
                If IsElementHeaderChar(circuit(pos)) Then
                    Dim s3 As String = circuit(pos)
                    If pos < circuit.Length - 1 Then
                        Do
                            If IsElementBodyChar(circuit(pos + 1)) = False Then
                                Exit Do
                            End If
                            pos += 1
                            s3 = s3 & circuit(pos)
                            If pos >= circuit.Length - 1 Then
                                Exit Do
                            End If
                        Loop
                    End If

                    If pos < circuit.Count() - 2 AndAlso circuit(pos + 1) = "-" AndAlso circuit(pos + 2) <> "(" Then
                        Brackets2Delete.Add(pos + 1)
                    End If
                End If

                pos += 1
            Loop While pos < circuit.Length
            circ2 = ""
            For i As Integer = 0 To circuit.Count() - 1
                If Not Brackets2Delete.Contains(i) Then
                    circ2 = circ2 & circuit(i)
                End If
            Next

            ' Closes round brackets that are still open by appending ')' at the end; "(R)(C"
            ' becomes "(R)(C)".
            Dim k0 As Integer = 0
            For i As Integer = 0 To circ2.Length - 1
                If circ2(i) = "(" Then
                    k0 += 1
                ElseIf circ2(i) = ")" Then
                    k0 -= 1
                End If
            Next
            If k0 > 0 Then
                circ2 = circ2 & New String(")"c, k0)
            End If
            circuit = circ2
            Return circuit
        End Function

        ''' <summary>
        ''' Maps a row of a flat parameter table, where each element takes ParameterCount
        ''' consecutive rows, to that element's index. With counts 2 and 3, rows 0-1 give 0, rows
        ''' 2-4 give 1 and row 5 gives -1.
        ''' </summary>
        Public Shared Function GetElenumberFromRow(Row As Integer, params As List(Of CircuitElement)) As Integer
            Dim rows As Integer = 0
            Dim elementnumber As Integer = -1
            For i As Integer = 0 To params.Count - 1
                rows += params(i).ParameterCount
                If Row < rows Then
                    elementnumber = i
                    Exit For
                End If
            Next
            Return elementnumber
        End Function

        ''' <summary>
        ''' Inclusive at both ends; InRange below runs the same test with the value as the first
        ''' argument.
        ''' </summary>
        Public Shared Function RangeContains(rangeMin As Integer, rangeMax As Integer, value As Integer) As Boolean
            If value >= rangeMin AndAlso value <= rangeMax Then
                Return True
            End If
            Return False
        End Function

        Public Shared Function InRange(i As Integer, min As Integer, max As Integer) As Boolean
            If i >= min AndAlso i <= max Then
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Accepts a string only if, after CleanupCircuit, it parses into a chain with at least one
        ''' element whose ToString() gives back the cleaned string exactly. Any exception during
        ''' parsing counts as a rejection, and the caller's string is left unchanged.
        ''' </summary>
        Public Shared Function CheckStr(s As String, Provider As clsChainProvider) As Boolean
            If String.IsNullOrEmpty(s) Then
                Return False
            End If

            s = CleanupCircuit(s)

            Try
                If Not chainrx.IsMatch(s) Then
                    Return False
                End If
                Dim chain As Chain = Provider.ChainFromString(s)
                If chain Is Nothing OrElse chain.ToString() <> s OrElse chain.GetAllElements().Count = 0 Then
                    Return False
                End If
            Catch ex As Exception
                Return False
            End Try

            Return True
        End Function

        ''' <summary>
        ''' Characters allowed after an element's uppercase head.
        ''' </summary>
        Public Shared Function IsElementBodyChar(c As Char) As Boolean
            Return Char.IsLower(c) OrElse Char.IsDigit(c) OrElse c = "#"c
        End Function

        Public Shared Function IsElementHeaderChar(c As Char) As Boolean
            Return Char.IsUpper(c)
        End Function

        ''' <summary>
        ''' Returns a new list of Clone() results, so callers can reorder or edit it without
        ''' touching AvailableElements.
        ''' </summary>
        Public ReadOnly Property LoadedElements As List(Of CircuitElement)
            Get
                Dim tmp As List(Of CircuitElement) = New List(Of CircuitElement)()
                For Each element1 As CircuitElement In AvailableElements
                    tmp.Add(element1.Clone())
                Next
                Return tmp
            End Get
        End Property

        Public Sub ClearAdditionalElements()
            UserElements.Clear()
            RefreshAvailableObjects()
        End Sub

        ''' <summary>
        ''' Removes only the first user element with that abbreviation and then rebuilds the
        ''' registry; an unknown abbreviation just triggers the rebuild.
        ''' </summary>
        Public Sub RemoveAdditionalElement(Abb As String)
            Dim todelete As CircuitElement = Nothing
            For Each element1 As CircuitElement In UserElements
                If element1.Abbreviation = Abb Then
                    todelete = element1
                    Exit For
                End If
            Next

            If Not IsNothing(todelete) Then
                UserElements.Remove(todelete)
            End If

            RefreshAvailableObjects()
        End Sub

        ''' <summary>
        ''' Rebuilds the registry from scratch. Each non-abstract type in this assembly whose direct
        ''' base type is CircuitElement, except UserElement and the GeneralizedTLMBase family, is
        ''' created through its parameterless constructor, and then UserElements are appended. The
        ''' first entry with a given Abbreviation wins, so a user element never replaces a built-in
        ''' one, and among built-in types the winner depends on the order GetTypes returns.
        ''' </summary>
        Public Sub RefreshAvailableObjects()
            AvailableElements = New List(Of CircuitElement)()
            Dim assmbly As Reflection.Assembly = Reflection.Assembly.GetExecutingAssembly()
            Dim basetype As Type = GetType(CircuitElement)
            ElementDict = New Dictionary(Of String, Integer)()
            Dim iEle As Integer = 0
            For Each item As Type In assmbly.GetTypes()
                If item.IsAbstract OrElse item = GetType(UserElement) OrElse GetType(GeneralizedTLMBase).IsAssignableFrom(item) OrElse Not item.BaseType = basetype Then
                    Continue For
                End If
                Dim item2 As CircuitElement = CType(Activator.CreateInstance(item), CircuitElement)
                If Not ElementDict.ContainsKey(item2.Abbreviation) Then
                    AvailableElements.Add(item2)
                    ' iEle equals the index of the item just added, which keeps ElementDict in
                    ' step with AvailableElements.
                    ElementDict.Add(AvailableElements(iEle).Abbreviation, iEle)
                    iEle += 1
                End If
            Next

            ' User elements are added as they are, without cloning.
            For Each item As CircuitElement In UserElements
                If Not ElementDict.ContainsKey(item.Abbreviation) Then
                    AvailableElements.Add(item)
                    ElementDict.Add(AvailableElements(iEle).Abbreviation, iEle)
                    iEle += 1
                End If
            Next
        End Sub

        ''' <summary>
        ''' UserElements is still empty at this point, so only built-in types are registered.
        ''' </summary>
        Public Sub New()
            RefreshAvailableObjects()
        End Sub

        ''' <summary>
        ''' Returns the abbreviations of all registered elements, ordered by List.Sort's default
        ''' comparison of CircuitElement and recomputed on every read.
        ''' </summary>
        Public ReadOnly Property ActiveElements As String()
            Get
                Dim elementslist As List(Of CircuitElement) = New List(Of CircuitElement)()
                Dim strlist As List(Of String) = New List(Of String)()
                For Each c As CircuitElement In AvailableElements
                    elementslist.Add(c)
                Next

                elementslist.Sort()
                For Each c As CircuitElement In elementslist
                    strlist.Add(c.Abbreviation)
                Next

                Return strlist.ToArray()
            End Get
        End Property

        ''' <summary>
        ''' Turns one element token into a new element. A "Tlmx[...]" token gets its bracketed '*',
        ''' '+', '=' restored to '(', ')', '-' and is handed to GeneralizedTLMBase.Parse, and a bare
        ''' "Tlmx" yields Nothing. Any other token is looked up by exact Abbreviation and its
        ''' prototype cloned, or yields Nothing if unknown.
        ''' </summary>
        Public Function GetNewElementFromString(s As String) As CircuitElement
            If Not String.IsNullOrEmpty(s) AndAlso s.StartsWith("Tlmx[") AndAlso s.Contains("[") AndAlso s.Contains("]") Then
                s = BackwardReplace(s)
                Return GeneralizedTLMBase.Parse(Me, s)
            ElseIf s = "Tlmx" Then
                Return Nothing
            Else
                If Not ElementDict.ContainsKey(s) Then
                    Return Nothing
                End If
                Return CType(AvailableElements(ElementDict(s)).Clone(), CircuitElement)
            End If
        End Function

        ''' <summary>
        ''' Tokenizes a run that has no structure left. Each uppercase letter starts a token that
        ''' takes in the following body characters, commas, '*', '+', '=' and square brackets, plus
        ''' uppercase letters while inside square brackets. "RCpe" yields R and Cpe, and
        ''' "Tlmx[R*C+]" stays one token. Tokens that GetNewElementFromString cannot resolve are
        ''' dropped silently, as are characters outside tokens.
        ''' </summary>
        Private Function GetElementsFromString(s As String) As clsSerialChain
            Dim Elements As List(Of CircuitElement) = New List(Of CircuitElement)()
            If s = "" Then
                Return New clsSerialChainZero()
            End If

            Dim pos As Integer = 0
            Do
                If Char.IsUpper(s(pos)) Then
                    Dim newele As String = s(pos)
                    If pos < s.Length - 1 Then
                        Dim opendeltas As Integer = 0
                        Do
                            ' AndAlso binds tighter than OrElse, so the depth test only guards the
                            ' uppercase case.
                            If opendeltas > 0 AndAlso Char.IsUpper(s(pos + 1)) OrElse IsElementBodyChar(s(pos + 1)) OrElse s(pos + 1) = "," OrElse s(pos + 1) = "*" OrElse s(pos + 1) = "+" OrElse s(pos + 1) = "=" OrElse s(pos + 1) = "[" OrElse s(pos + 1) = "]" Then
                                If s(pos + 1) = "[" Then
                                    opendeltas += 1
                                End If
                                If s(pos + 1) = "]" Then
                                    opendeltas -= 1
                                End If
                            Else
                                Exit Do
                            End If
                            pos += 1
                            newele = newele & s(pos)
                            If pos >= s.Length - 1 Then
                                Exit Do
                            End If
                        Loop
                    End If

                    Dim newele0 As CircuitElement = GetNewElementFromString(newele)
                    If Not IsNothing(newele0) Then
                        Elements.Add(newele0)
                    End If
                End If

                pos += 1
            Loop While pos < s.Length

            ' Empty input gives clsSerialChainZero and exactly one resolved element gives
            ' clsSerialChainSingleElement. Anything else, including zero resolved elements, gives
            ' clsSerialChainElementsOnly.
            If Elements.Count = 1 Then
                Return New clsSerialChainSingleElement(Elements(0))
            End If

            Return New clsSerialChainElementsOnly(Elements)
        End Function

        ''' <summary>
        ''' Serves as the parsing entry point. ForwardReplace first hides bracketed parameters from
        ''' the splitters, and empty or unmatched input becomes clsSerialChainZero rather than
        ''' Nothing. Each element then gets an InCircuitName made of its OnScreenName and a counter
        ''' per Abbreviation, in GetAllElements order; a name longer than eight characters is cut to
        ''' seven plus '.'. Two "R" elements with OnScreenName "Resistor" become "Resistor 1" and
        ''' "Resistor 2", and "Constant Phase" becomes "Constan. 1".
        ''' </summary>
        Public Function ChainFromString(s As String) As Chain
            s = ForwardReplace(s)
            Dim c As Chain = ChainFromStringInter(s)
            If c Is Nothing Then
                Return New clsSerialChainZero()
            End If

            ' The recursive calls in ChainFromStringInter run this naming on each sub-chain first;
            ' this outer pass runs after them.
            Dim ElementCount As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)()
            For Each element1 As CircuitElement In c.GetAllElements()
                If Not ElementCount.ContainsKey(element1.Abbreviation) Then
                    ElementCount.Add(element1.Abbreviation, 1)
                End If

                element1.InCircuitName = (If(element1.OnScreenName.Length > 8, Left(element1.OnScreenName, 7) & ".", element1.OnScreenName)) & " " & ElementCount(element1.Abbreviation).ToString()
                ElementCount(element1.Abbreviation) += 1
            Next
            Return c
        End Function

        ''' <summary>
        ''' Builds the tree for one forward-replaced string after stripping its title. With a
        ''' top-level dash it becomes a serial chain of the dash-separated parts; otherwise, with a
        ''' '(', it becomes a parallel chain of the bracket groups; otherwise it is a plain element
        ''' run. It returns Nothing only for empty input or no regex match.
        ''' </summary>
        Private Function ChainFromStringInter(s As String) As Chain
            If String.IsNullOrEmpty(s) Then
                Return Nothing
            End If

            If Not chainrx.IsMatch(s) Then
                Return Nothing
            End If

            Dim m As Match = chainrx.Match(s)
            s = m.Groups("chain").Value
            Dim title As String = m.Groups("title").Value
            If String.IsNullOrEmpty(title) Then
                title = String.Empty
            End If

            ' Handles the serial case; "R-(C)(L)" splits into "R" and "(C)(L)". IsParallel is
            ' tested on the whole string, not the part, so once any '(' is present, every part,
            ' including plain runs like "R", goes through ChainFromString. Parts that come out
            ' with no elements and no sub-chains are dropped.
            If IsSerials(s) Then
                Dim Strs As String() = SplitByStrich(s)
                Dim Elements As List(Of CircuitElement) = New List(Of CircuitElement)()
                Dim subchains As List(Of Chain) = New List(Of Chain)()
                For Each sub0 As String In Strs
                    If IsParallel(s) Then
                        Dim c As Chain = ChainFromString(sub0)
                        If c.SubChains.Count > 0 OrElse c.ElementList.Count > 0 Then
                            subchains.Add(c)
                        End If
                    Else
                        Dim c As clsSerialChain = GetElementsFromString(sub0)
                        If c.ElementList.Count > 0 Or c.SubChains.Count > 0 Then
                            subchains.Add(c)
                        End If
                    End If
                Next

                ' Elements stays empty; all content is passed as sub-chains.
                Dim ch As clsSerialChain = clsSerialChain.Create(Elements, subchains)
                ch.Title = title
                Return ch
            Else
                ' Handles the parallel case. Each branch from SplitByKlammern is parsed
                ' recursively if it still holds a dash or a bracket, and tokenized directly
                ' otherwise; for "(C)(L)" the branches are "C" and "L".
                If IsParallel(s) Then
                    Dim Strs As String() = SplitByKlammern(s)
                    Dim elements As List(Of CircuitElement) = New List(Of CircuitElement)()
                    Dim subchains As List(Of Chain) = New List(Of Chain)()
                    For Each sub0 As String In Strs
                        If sub0.Contains("-") Or IsParallel(sub0) Then
                            Dim c As Chain = ChainFromString(sub0)
                            If c.SubChains.Count > 0 OrElse c.ElementList.Count > 0 Then
                                subchains.Add(c)
                            End If
                        Else
                            Dim c As clsSerialChain = GetElementsFromString(sub0)
                            If c.SubChains.Count > 0 OrElse c.ElementList.Count > 0 Then
                                subchains.Add(c)
                            End If
                        End If
                    Next

                    Dim result2 As clsParallelChain = clsParallelChain.Create(elements, subchains)
                    result2.Title = title
                    Return result2
                Else
                    Dim result As clsSerialChain = GetElementsFromString(s)
                    result.Title = title
                    Return result
                End If
            End If
        End Function

        ''' <summary>
        ''' True when the string contains any '(' at all, at any depth.
        ''' </summary>
        Private Function IsParallel(s As String) As Boolean
            If String.IsNullOrEmpty(s) Then
                Return False
            End If

            Dim pos As Integer = 0
            Do
                If s(pos) = "(" Then
                    Return True
                End If
                pos += 1
            Loop While pos <> s.Length

            Return False
        End Function

        ''' <summary>
        ''' Returns the width in pixels, rounded by CInt, of the widest element label drawn in Arial
        ''' at hEle pixels. GeneralizedTLM and the GeneralizedTLMBase family are measured as "Tlmx"
        ''' rather than by their Abbreviation. The 1x1 bitmap only supplies a Graphics to measure
        ''' with, and a chain with no elements gives 0.
        ''' </summary>
        Private Function GetwEle(c As Chain, hEle As Integer) As Integer
            Dim ew As Double = 0.0
            Using fEleNa As Font = New Font("Arial", CSng(hEle), GraphicsUnit.Pixel)
            Using bmp4 As Bitmap = New Bitmap(1, 1)
                Using gr As Graphics = Graphics.FromImage(bmp4)
                    For Each Element1 As CircuitElement In c.GetAllElements()
                        Dim s As String
                        If TypeOf Element1 Is GeneralizedTLM Then
                            s = "Tlmx"
                        ElseIf GetType(GeneralizedTLMBase).IsAssignableFrom(Element1.GetType()) Then
                            s = "Tlmx"
                        Else
                            s = Element1.Abbreviation
                        End If

                        Dim w As SizeF = gr.MeasureString(s, fEleNa)
                        If w.Width > ew Then
                            ew = w.Width
                        End If
                    Next
                End Using
            End Using
            End Using

            Return CInt(ew)
        End Function

        ''' <summary>
        ''' The shorter overloads fill in a click point of (0,0), 0 for EleatPos and a vertical
        ''' border of 10 pixels.
        ''' </summary>
        Public Function GetChainImage(c As Chain, scalingfactor As Double, BackColor As Color, DrawNames As Boolean) As Bitmap
            Return GetChainImage(c, scalingfactor, BackColor, DrawNames, New Point(0, 0), 0, 10)
        End Function

        Public Function GetChainImage(c As Chain, scalingfactor As Double, BackColor As Color, DrawNames As Boolean, VerticalBorder As Integer) As Bitmap
            Return GetChainImage(c, scalingfactor, BackColor, DrawNames, New Point(0, 0), 0, VerticalBorder)
        End Function

        Public Function GetChainImage(c As Chain, scalingfactor As Double, BackColor As Color, DrawNames As Boolean, ClickPos As Point, ByRef EleatPos As Integer) As Bitmap
            Return GetChainImage(c, scalingfactor, BackColor, DrawNames, ClickPos, EleatPos, 10)
        End Function

        ''' <summary>
        ''' Lays out and draws the chain into a new 32-bit ARGB bitmap that the caller owns; the
        ''' fonts, pens, brush and Graphics are disposed here. Every size grows linearly with
        ''' scalingfactor. Elements are 14 high and at least 37 wide, or wider if a label needs it,
        ''' wL is 6, and spacing is 10 or 5 depending on DrawNames.
        ''' </summary>
        Public Function GetChainImage(c As Chain, scalingfactor As Double, BackColor As Color, DrawNames As Boolean, ClickPos As Point, ByRef EleatPos As Integer, VerticalBorder As Integer) As Bitmap
            Dim hEle As Integer = CInt(14.0 * scalingfactor)
            Dim wEle As Integer = CInt(Math.Max(GetwEle(c, hEle), 37.0 * scalingfactor))
            Dim wL As Integer = CInt(6.0 * scalingfactor)
            Dim spaceabovebelow As Integer = CInt(If(DrawNames, 10, 5) * scalingfactor)
            Dim cl As Integer = c.Chainlength(wEle, wL)
            Dim ul As Integer = 0
            Dim ol As Integer = 0
            Dim fheightofstring As Single = CSng(scalingfactor * 10.0)
            ' f stays Nothing when names are not drawn; Using accepts that, and Drawchain then
            ' receives Nothing.
            Using f As Font = If(DrawNames, New Font("Arial Narrow", fheightofstring, GraphicsUnit.Pixel), Nothing)

            ' Sets the height of a sample label "CPE 1" in Arial Narrow, which is reserved above
            ' the chain when names are drawn.
            Dim NameHeight As Integer = 1
            If DrawNames Then
                Using bmp4 As Bitmap = New Bitmap(1, 1)
                    Using gr As Graphics = Graphics.FromImage(bmp4)
                        Using drawFormat As StringFormat = New StringFormat(StringFormat.GenericTypographic)
                            drawFormat.FormatFlags = drawFormat.FormatFlags Or StringFormatFlags.NoWrap
                            gr.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                            NameHeight = CInt(gr.MeasureString("CPE 1", f, 10, drawFormat).Height)
                        End Using
                    End Using
                End Using
            End If

            ' ChainHeight fills ul and ol through its arguments; their magnitudes add up to the
            ' drawn height, and |ul| becomes the main wire's offset from the top.
            c.ChainHeight(c, ul, ol, hEle, spaceabovebelow, CSng(scalingfactor))
            Dim chainheight As Integer = Math.Abs(ul) + Math.Abs(ol)
            ' Despite the names, h is the bitmap width and ch its height.
            Dim w As Integer = VerticalBorder
            Dim h As Integer = cl + wL
            Dim ch As Integer = chainheight + w + (If(DrawNames, NameHeight, 0))
            ' Caps the pixel count at 125,000,000 and keeps the aspect ratio. For h 20000 and ch
            ' 10000 the ratio is 2, so ch becomes floor(sqrt(62,500,000)) = 7905 and h becomes
            ' 15810, giving 124,978,050 pixels.
            If h * ch > 125000000 Then
                Dim ratio As Double = CDbl(h) / CDbl(ch)
                Dim newheight As Integer = CInt(Math.Floor(Math.Sqrt(125000000 / ratio)))
                h = CInt(Math.Floor(ratio * newheight))
                ch = newheight
            End If

            Dim bmp2 As Bitmap = New Bitmap(h, ch, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
            ' A chain without its own ChainStyles uses a default one for the wire colour and
            ' thickness.
            Dim styles As ChainStyles = If(c.ChainStyles IsNot Nothing, c.ChainStyles, New ChainStyles())
            Using g As Graphics = Graphics.FromImage(bmp2)
                g.TextRenderingHint = Drawing.Text.TextRenderingHint.AntiAliasGridFit
                g.Clear(BackColor)
                Using fontBrush2 As SolidBrush = New SolidBrush(BackColor)
                    Using p As Pen = New Pen(styles.CableColor, CInt(styles.CableThickness * scalingfactor))
                        Using pp2 As Pen = New Pen(Brushes.Red, 1.0F)
                            ' py is the y of the main wire: below the top by |ul|, half the
                            ' vertical border and, when names are drawn, NameHeight.
                            Dim py As Integer = Math.Abs(ul) + CInt(w / 2.0) + (If(DrawNames, NameHeight, 0))
                            Dim eleatpos3 As Integer = 0
                            ' ClickPos and the ByRef EleatPos go straight to Drawchain, together
                            ' with a fresh eleatpos3 of 0.
                            c.Drawchain(g, p, pp2, 0, py, hEle, wEle, wL, spaceabovebelow, f, cl, fontBrush2, ClickPos, EleatPos, eleatpos3, CSng(scalingfactor))
                            ' Adds the closing line of length wL, from the chain's end at cl to
                            ' the right edge.
                            g.DrawLine(p, cl, py, cl + wL, py)
                            ' Returning inside the Using blocks disposes the Graphics, pens, brush
                            ' and font, but not bmp2.
                            Return bmp2
                        End Using
                    End Using
                End Using
            End Using
            End Using
        End Function
    End Class
End Namespace
