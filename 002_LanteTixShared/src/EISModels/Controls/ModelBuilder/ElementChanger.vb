' Inserts a new element string into a model string at a cursor position and returns the new model
' together with the cursor index to use afterwards. InsertElement passes straight to AddElement.
' AddElement asks GetNearestElementStart, which is guarded by IsInElement, whether the cursor sits
' inside an existing element; if so, the insertion point moves back to that element's first
' uppercase character. AddElement then looks at the characters on either side of the insertion
' point and adds '-' links or parentheses, depending on whether the new element joins in series or
' in parallel.
Imports System.Runtime.CompilerServices
Imports LanteTix.MathNG
Imports LanteTix.MathNG.EISModels.Parsers.LanteTix

Namespace EISModels.Controls.ModelBuilder

    Public Module ElementChanger

        ''' <summary>
        ''' Returns the updated model and the new cursor index, both computed by AddElement.
        ''' </summary>
        Public Function InsertElement(ByVal source As String, ByVal cursorIndex As Integer, ByVal newElement As String,
                                      ByVal connection As ConnectionType) As (String, Integer)
            Return AddElement(source, cursorIndex, newElement, connection)
        End Function

        ''' <summary>
        ''' A position counts as inside an element when an unclosed '[' comes before it, or when the
        ''' character at it is a digit or a lowercase letter. The start and the end of the string
        ''' never count. Square brackets are tracked by depth, so "[[" needs two "]" to close.
        ''' </summary>
        Private Function IsInElement(ByVal model As String, ByVal position As Integer) As Boolean
            If String.IsNullOrEmpty(model) Then Return False
            If position = 0 OrElse position = model.Length Then Return False
            Dim si As Integer = 0
            For i As Integer = 0 To Math.Min(model.Length - 1, position - 1)
                If model(i) = "[" Then
                    si += 1
                ElseIf model(i) = "]" Then
                    si -= 1
                End If
            Next
            If si > 0 Then Return True
            Return (Char.IsDigit(model(position)) OrElse Char.IsLower(model(position)))
        End Function

        ''' <summary>
        ''' Scans forward up to the character before position and keeps the last uppercase character
        ''' at bracket depth zero, because d &lt;= delta lets each later match replace an earlier
        ''' one. Returns -1 when position is not inside an element or no such character comes before
        ''' it. For "R1C2" at position 3, index 2 ('C') is returned.
        ''' </summary>
        Private Function GetNearestElementStart(ByVal model As String, ByVal position As Integer) As Integer
            If String.IsNullOrEmpty(model) Then Return -1
            If Not IsInElement(model, position) Then Return -1
            Dim si As Integer = 0
            Dim delta As Integer = Integer.MaxValue
            Dim np As Integer = -1
            For i As Integer = 0 To Math.Min(model.Length - 1, position - 1)
                If model(i) = "[" Then
                    si += 1
                ElseIf model(i) = "]" Then
                    si -= 1
                End If
                If Char.IsUpper(model(i)) AndAlso si = 0 Then
                    Dim d As Integer = Math.Abs(i - position)
                    If d <= delta Then
                        delta = d
                        np = i
                    End If
                End If
            Next
            Return np
        End Function

        Private Function AddElement(ByVal model As String, ByVal position As Integer, ByVal newElement As String,
                                      ByVal connection As ConnectionType) As (String, Integer)
            Dim enstart As Integer = GetNearestElementStart(model, position)
            ' When the cursor is not inside an element, the insertion happens exactly at the
            ' cursor.
            If enstart = -1 Then enstart = position
            Dim newModel As String = String.Empty
            Dim newCursorIndex As Integer = enstart
            Dim delta As Integer = 0

            ' An empty model needs no links: a series element is inserted as it is, a parallel one
            ' is wrapped in parentheses, and the cursor goes after it.
            If String.IsNullOrEmpty(model) Then
                If connection = ConnectionType.Series Then
                    newModel = newElement
                    delta = newElement.Length
                Else
                    newModel = "(" & newElement & ")"
                    delta = newElement.Length + 2
                End If
            Else

                'Gather required info about elements in question
                Dim nextChar As String = ""
                ' Each neighbouring character is reduced to "o" for an element body character, "O"
                ' for an element header character, or kept as it is; an empty string marks the
                ' start or end of the model.
                If enstart < model.Length Then
                    Dim oriChar As Char = model(enstart)
                    If LanteTixModelParser(Of Double).IsElementBodyChar(oriChar) Then
                        nextChar = "o"
                    ElseIf LanteTixModelParser(Of Double).IsElementHeaderChar(oriChar) Then
                        nextChar = "O"
                    Else
                        nextChar = oriChar
                    End If
                End If
                Dim prevChar As String = ""
                If enstart > 0 Then
                    Dim oriChar As Char = model(enstart - 1)
                    If LanteTixModelParser(Of Double).IsElementBodyChar(oriChar) Then
                        prevChar = "o"
                    ElseIf LanteTixModelParser(Of Double).IsElementHeaderChar(oriChar) Then
                        prevChar = "O"
                    Else
                        prevChar = oriChar
                    End If
                End If
                Dim pre As String = model.Substring(0, enstart)
                Dim post As String = model.Substring(enstart)

                If connection = ConnectionType.Series Then
                    Dim elStartsWithBracket As Boolean = newElement.StartsWith("(")
                    Dim elEndsWithBracket As Boolean = newElement.EndsWith(")")
                    Dim bracket0 As String = ""
                    Dim bracket1 As String = ""
                    ' In series, a '-' is added after a closing parenthesis, or between an element
                    ' and a new element that starts with '('. For example, model "(R)" with cursor
                    ' 3 and element "C" gives "(R)-C" with cursor 5.
                    If prevChar = ")" OrElse (prevChar = "o" OrElse prevChar = "O") AndAlso elStartsWithBracket Then
                        bracket0 = "-"
                    End If
                    If nextChar = "(" OrElse (nextChar = "o" OrElse nextChar = "O") AndAlso elEndsWithBracket Then
                        bracket1 = "-"
                    End If
                    Dim newElWithNegatives = bracket0 & newElement & bracket1
                    newModel = pre & newElWithNegatives & post
                    delta += newElWithNegatives.Length
                Else
                    ' In parallel, the element is wrapped in parentheses, with a '-' linking it to
                    ' a neighbouring element. The opening parenthesis is dropped when "(" comes
                    ' before and "-" after; the closing one is dropped when "-" comes before and
                    ' ")" after.
                    Dim bracket0 As String = "("
                    If prevChar = "o" OrElse prevChar = "O" Then bracket0 = "-("
                    If prevChar = "(" AndAlso nextChar = "-" Then bracket0 = ""
                    Dim bracket1 As String = ")"
                    If nextChar = "o" OrElse nextChar = "O" Then bracket1 = ")-"
                    If prevChar = "-" AndAlso nextChar = ")" Then bracket1 = ""
                    ' Inserting at the very start, before a header character, yields "(C)-" for
                    ' element "C". Lowering delta by one puts the cursor at 3, before the trailing
                    ' '-', instead of at 4.
                    If prevChar = "" AndAlso nextChar = "O" Then delta -= 1
                    Dim newElWithBrackets = bracket0 & newElement & bracket1
                    newModel = pre & newElWithBrackets & post
                    delta += newElWithBrackets.Length
                End If

            End If


            ' The cursor is clamped to the range 0 to the model length. An empty result only
            ' arises from an empty element added in series to an empty model, and it returns
            ' cursor -1.
            If Not String.IsNullOrEmpty(newModel) Then
                newCursorIndex = Math.Max(Math.Min(enstart + delta, newModel.Length), 0)
                Return (newModel, newCursorIndex)
            Else
                Return (String.Empty, -1)
            End If
        End Function

    End Module

End Namespace
