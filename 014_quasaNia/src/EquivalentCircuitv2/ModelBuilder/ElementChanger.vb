' Inserts a circuit element string into a model string at a caret position, either in series or in
' parallel, and returns the edited string with a new caret index. InsertElement hands off to
' AddElement. AddElement first asks GetNearestElementStart, which relies on IsInElement, whether
' the caret sits inside an element; if so, the insertion moves to that element's leading uppercase
' letter so the element is not split. AddElement then looks at the characters on each side of the
' insertion point to decide which '-' and parenthesis wrappers to add.
Namespace EquivalentCircuitv2.ModelBuilder
Public Module ElementChanger

	Public Function InsertElement(source As String, cursorIndex As Integer, newElement As String, connection As ConnectionType) As (newstring As String, newCarretIndex As Integer)
		Return AddElement(source, cursorIndex, newElement, connection)
	End Function
	Private Function IsInElement(model As String, position As Integer) As Boolean
		If String.IsNullOrEmpty(model) Then Return False
		' Positions at either end of the string never count as inside an element, which also keeps
		' model(position) below in range.
		If position = 0 OrElse position = model.Length Then Return False
		Dim ParantheseCounter As Integer = 0
		For i As Integer = 0 To Math.Min(model.Length - 1, position - 1)
			If model(i) = "[" Then
				ParantheseCounter += 1
			ElseIf model(i) = "]" Then
				ParantheseCounter -= 1
			End If
		Next
		' A positive net count of '[' minus ']' before position means the caret is inside
		' brackets; otherwise it is inside only when the character at position is a digit or a
		' lowercase letter.
		If ParantheseCounter > 0 Then Return True

		Return Char.IsDigit(model(position)) OrElse Char.IsLower(model(position))
	End Function
	Private Function GetNearestElementStart(model As String, position As Integer) As Integer
		If String.IsNullOrEmpty(model) Then Return -1
		If Not IsInElement(model, position) Then Return -1

		Dim ParantheseCounter As Integer = 0
		Dim NearestDistance As Integer = Integer.MaxValue
		Dim NearestIndex As Integer = -1
		For i As Integer = 0 To Math.Min(model.Length - 1, position - 1)
			If model(i) = "[" Then
				ParantheseCounter += 1
			ElseIf model(i) = "]" Then
				ParantheseCounter -= 1
			End If
			If Char.IsUpper(model(i)) AndAlso ParantheseCounter = 0 Then
				Dim dist As Integer = Math.Abs(i - position)
				' Every scanned index lies before position, so the distance shrinks as i grows and
				' '<=' keeps the last uppercase letter outside brackets before the caret; for
				' example, model "R1C2" with position 3 gives 2.
				If dist <= NearestDistance Then
					NearestDistance = dist
					NearestIndex = i

				End If

			End If
		Next
		Return NearestIndex
	End Function
	Private Function AddElement(model As String, position As Integer, newElement As String, connection As ConnectionType) As (newstring As String, newCarretIndex As Integer)
		Dim CommitPosition As Integer = GetNearestElementStart(model, position)
		' Outside an element, the insertion happens exactly at the caret.
		If CommitPosition = -1 Then CommitPosition = position
		Dim NewString As String = String.Empty
		Dim CommitIndex As Integer = CommitPosition
		Dim NewElementLength As Integer = 0
		If String.IsNullOrEmpty(model) Then
			If connection = ConnectionType.Series Then
				NewString = newElement
				NewElementLength = newElement.Length
			Else
				' A parallel element in an empty model is wrapped in parentheses, and the caret
				' goes after the closing one.
				NewString = "(" & newElement & ")"
				NewElementLength = newElement.Length + 2
			End If
		Else
			Dim ElementBefore As String = ""
			' ElementBefore is the character at the insertion index, which will end up after the
			' new element; letters recognised by clsChainProvider are folded to 'o' or 'O' so the
			' rules below test a class rather than a letter.
			If CommitIndex < model.Length Then
				ElementBefore = model(CommitIndex)
				If clsChainProvider.IsLowerLetter(ElementBefore) Then
					ElementBefore = "o"
				ElseIf clsChainProvider.IsUpperLetter(ElementBefore) Then
					ElementBefore = "O"
				End If
			End If
			Dim ElementAfter As String = ""
			' ElementAfter is the character just before the insertion index; both values stay
			' empty at the string ends.
			If CommitIndex > 0 Then
				ElementAfter = model(CommitIndex - 1)
				If clsChainProvider.IsLowerLetter(ElementAfter) Then
					ElementAfter = "o"
				ElseIf clsChainProvider.IsUpperLetter(ElementAfter) Then
					ElementAfter = "O"
				End If
			End If
			Dim Prefix As String
			Dim Suffix As String

			Dim PreInsert As String = model.Substring(0, CommitIndex)
			Dim PostInsert As String = model.Substring(CommitIndex)

			If connection = ConnectionType.Series Then
				Dim NewElementStartsWithParanthese As Boolean = newElement.StartsWith("(")
				Dim NewElementEndsWithParanthese As Boolean = newElement.EndsWith(")")

				Prefix = ""
				Suffix = ""
				' For example, model "R(C)" with caret 1 and new element "L": the preceding 'R'
				' needs no dash but the following '(' does, giving "RL-(C)" with caret 3.
				If ElementAfter = ")" OrElse ((ElementAfter = "o" OrElse ElementAfter = "O") AndAlso NewElementStartsWithParanthese) Then
					Prefix = "-" 'insert "-" before new element
				End If
				If ElementBefore = "(" OrElse ((ElementBefore = "o" OrElse ElementBefore = "O") AndAlso NewElementEndsWithParanthese) Then
					Suffix = "-" 'insert "-" after new element
				End If
			Else 'parallel
				Prefix = "("
				If ElementAfter = "o" OrElse ElementAfter = "O" Then
					Prefix = "-("
				End If
				If ElementAfter = "(" AndAlso ElementBefore = "-" Then Prefix = ""
				Suffix = ")"
				If ElementBefore = "o" OrElse ElementBefore = "O" Then
					Suffix = ")-"
				End If
				If ElementAfter = "-" AndAlso ElementBefore = ")" Then Suffix = ""
				' Inserting "C" in parallel at index 0 of "R" gives "(C)-R"; the inserted length
				' of 4 minus this 1 puts the caret at 3, before the dash.
				If ElementAfter = "" AndAlso ElementBefore = "O" Then
					NewElementLength -= 1
				End If
			End If

			Dim inserted As String = Prefix & newElement & Suffix
			NewString = PreInsert & inserted & PostInsert
			NewElementLength += inserted.Length
		End If

		If Not String.IsNullOrEmpty(NewString) Then
			' The caret lands after the inserted text, clamped to the string bounds.
			Dim newindex As Integer = Math.Max(Math.Min(CommitIndex + NewElementLength, NewString.Length), 0)
			Return (NewString, newindex)
		Else
			' This branch is reached only for an empty model with a series connection and an empty
			' newElement.
			Return (String.Empty, -1)
		End If
	End Function
End Module
End Namespace
