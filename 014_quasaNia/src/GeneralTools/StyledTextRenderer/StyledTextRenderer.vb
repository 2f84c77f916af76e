' Draws and measures single- or multi-line text that carries inline markup: a two-character tag
' from the set below followed by "(" opens a styled run, and a matching ")" closes it, so
' "H\-(2)O" lowers the "2" and "\b(\i(x))" nests bold and italic. DrawString and
' MeasureStringBounds split on LF and stack the lines. Each line goes through the same character
' parser, which buffers plain text and flushes it through DrawBuffer or MeasureBuffer whenever a
' tag opens or closes, before the pen position, size, family or style held in instance fields
' change. Every line call resets those fields, so calls on one instance must not interleave. The
' InsertTo methods write the same markup into a text box.
Imports System.Text
Imports System.Drawing.Text

Namespace GeneralTools.StyledTextRenderer
    Public Class StyledTextRenderer

        ''' <summary>
        ''' Every tag must be exactly two characters starting with a backslash, because the parsers
        ''' build the candidate tag from the backslash and the single character after it.
        ''' </summary>
        Public Const SymbolTag As String = "\g"
        Public Const LowerTag As String = "\-"
        Public Const UpperTag As String = "\+"

        Public Const ItalicTag As String = "\i"
        Public Const BoldTag As String = "\b"
        Public Const UnderlineTag As String = "\u"
        Public Const StrikeOutTag As String = "\x"

        ''' <summary>
        ''' Fraction of the current size by which raised runs move up; lowered runs move down by
        ''' twice this amount.
        ''' </summary>
        Private Const LineOffset As Single = 0.35
        Private Const SizeOffset As Single = 0.8
        Private Const LineOffsetLower As Single = 0.35
        ''' <summary>
        ''' Extra horizontal gap added after each flushed run; at zero, consecutive runs touch.
        ''' </summary>
        Private Const WordBoundary As Single = 0

        ''' <summary>
        ''' Recognized tags; a backslash sequence not in this set is kept as literal text.
        ''' </summary>
        Private Tags As HashSet(Of String)

        ''' <summary>
        ''' Pen position for the next run; each flush advances X by the run's measured width, and
        ''' raise or lower tags move Y.
        ''' </summary>
        Private Location As PointF
        ''' <summary>
        ''' Current em size, multiplied by SizeOffset for each open raise or lower tag and divided
        ''' back when that tag closes.
        ''' </summary>
        Private Size As Single
        ''' <summary>
        ''' Current family name: the caller's font family, or "Symbol" inside a symbol tag.
        ''' </summary>
        Private Font As String
        Private Style As FontStyle
        Private InitialFont As String
        Private InitialStyle As FontStyle
        ''' <summary>
        ''' Nesting depth per style, so a flag is cleared only when the outermost run that set it
        ''' closes.
        ''' </summary>
        Private BoldCount As Integer
        Private ItalicCount As Integer
        Private UnderlineCount As Integer
        Private StrikeOutCount As Integer

        ''' <summary>
        ''' Applied to the Graphics only while a run is drawn or measured; the caller's hint is
        ''' restored afterwards.
        ''' </summary>
        Public Property TextRenderingHint As TextRenderingHint = TextRenderingHint.AntiAlias
        Public Property TextColor As Color = Color.Black

        Public Sub New()
            Me.Tags = New HashSet(Of String)
            Me.Tags.Add(SymbolTag)
            Me.Tags.Add(LowerTag)
            Me.Tags.Add(UpperTag)

            Me.Tags.Add(BoldTag)
            Me.Tags.Add(ItalicTag)
            Me.Tags.Add(UnderlineTag)
            Me.Tags.Add(StrikeOutTag)
        End Sub

        ''' <summary>
        ''' Null or empty text draws nothing; text without an LF is drawn at Location as given, with
        ''' no top adjustment.
        ''' </summary>
        Public Sub DrawString(g As Graphics, Text As String, Font As Font, Location As PointF)
            If Not String.IsNullOrEmpty(Text) Then

                Dim Lines() As String = Split(Text, vbLf)
                If Lines.Count = 1 Then
                    Me.DrawStringLine(g, Text, Font, Location)
                Else

                    Dim Offset As PointF = Location
                    For i As Integer = 0 To Lines.Count - 1
                        Dim line As String = Lines(i)
                        Dim rec As RectangleF = Me.MeasureStringBounds(g, line, Font)

                        ' Each line was measured at the origin, so subtracting its top puts the
                        ' line's highest run at the offset; if a superscript makes rec.Top -3.5,
                        ' the line is drawn 3.5 lower.
                        Me.DrawStringLine(g, line, Font, New PointF(Offset.X, Offset.Y - rec.Top))
                        ' The next line starts lower by this line's measured height, the same step
                        ' MeasureStringBounds uses, so drawn lines match the measured block.
                        Offset = New PointF(Location.X, Offset.Y + rec.Height)
                    Next

                End If

            End If
        End Sub

        ''' <summary>
        ''' Lays out one line; the caller's font supplies the starting family, size and style, and a
        ''' run still open at the end is drawn in its current style.
        ''' </summary>
        Private Sub DrawStringLine(g As Graphics, Text As String, Font As Font, Location As PointF)
            Me.Size = Font.Size
            Me.Font = Font.Name
            Me.InitialFont = Font.Name
            Me.InitialStyle = Font.Style
            Me.Style = FontStyle.Regular

            Me.Location = Location

            Me.BoldCount = 0
            Me.ItalicCount = 0
            Me.UnderlineCount = 0
            Me.StrikeOutCount = 0

            ' The caller's style flags go through the Start methods so their depth counters begin
            ' at one; with a bold font, "\b(x)" raises BoldCount to 2, and closing it leaves bold
            ' on.
            If Font.Style.HasFlag(FontStyle.Bold) Then Me.StartBold()
            If Font.Style.HasFlag(FontStyle.Italic) Then Me.StartItalic()
            If Font.Style.HasFlag(FontStyle.Underline) Then Me.StartUnderline()
            If Font.Style.HasFlag(FontStyle.Strikeout) Then Me.StartStrikeOut()

            ' Open tags; a ")" closes the most recent one, so tags must nest rather than overlap.
            Dim Tags As New Stack(Of String)
            Dim sb As New StringBuilder
            Dim index As Integer = 0
            Dim length As Integer = Text.Length
            Dim chars() As Char = Text.ToArray

            While index < length
                ' A start tag needs a backslash, a recognized second character and a "(" right
                ' after, so at least two characters must follow the backslash; "\q(" or a trailing
                ' "\b" fail this test and stay as text.
                If chars(index) = "\" AndAlso index < length - 2 AndAlso Me.Tags.Contains(chars(index) & chars(index + 1)) AndAlso chars(index + 2) = "(" Then

                    'Start tag
                    Me.DrawBuffer(g, sb)
                    sb.Clear()

                    Dim tag As String = chars(index) & chars(index + 1)

                    ' Runs only after the buffer has been flushed, so text written before the tag
                    ' keeps its earlier style.
                    Me.StartTagAction(tag)

                    Tags.Push(tag)

                    ' Skips the backslash, the tag letter and "(".
                    index += 3
                ElseIf chars(index) = ")" AndAlso Tags.Count > 0 AndAlso index > 0 AndAlso chars(index - 1) <> "\" Then

                    'Stop tag
                    Me.DrawBuffer(g, sb)
                    sb.Clear()

                    Dim tag As String = Tags.Pop
                    Me.StopTagAction(tag)

                    index += 1

                ElseIf chars(index) = "\" AndAlso index < length - 1 AndAlso (chars(index + 1) = ")" OrElse chars(index + 1) = "(") Then

                    'escape
                    index += 1

                Else

                    'add char
                    sb.Append(chars(index))
                    index += 1

                End If
            End While

            'write rest
            Me.DrawBuffer(g, sb)

        End Sub

        ''' <summary>
        ''' Measures as if the text starts at the origin; DrawString relies on this to find each
        ''' line's top.
        ''' </summary>
        Public Function MeasureStringBounds(g As Graphics, Text As String, Font As Font) As RectangleF
            Return Me.MeasureStringBounds(g, Text, Font, New PointF(0, 0))
        End Function

        ''' <summary>
        ''' Lines here are separated by LF. Null or empty text gives an empty rectangle.
        ''' </summary>
        Public Function MeasureStringBounds(g As Graphics, Text As String, Font As Font, Location As PointF) As RectangleF
            If String.IsNullOrEmpty(Text) Then
                Return New RectangleF(0, 0, 0, 0)
            End If

            Dim Lines() As String = Split(Text, vbLf)


            If Lines.Count = 1 Then
                Return Me.MeasureStringBoundsLine(g, Text, Font, Location)
            Else

                ' Replaced on the first pass, since this branch always has at least two lines.
                Dim lr As RectangleF = Nothing

                Dim Offset As PointF = Location
                For i As Integer = 0 To Lines.Count - 1
                    Dim line As String = Lines(i)
                    Dim rec As RectangleF = Me.MeasureStringBoundsLine(g, line, Font, Offset)

                    If i = 0 Then
                        lr = New RectangleF(Location.X + rec.Left, Location.Y + rec.Top, rec.Width, rec.Height)
                    Else
                        ' Later lines keep the first line's left and top, the width becomes the
                        ' widest line's, and heights add up, so lines of 40 by 12 and 55 by 14
                        ' give 55 by 26.
                        lr = New RectangleF(lr.Left, lr.Top, Math.Max(lr.Width, rec.Width), lr.Height + rec.Height)
                    End If

                    ' An empty line measures zero high, so in "a" LF LF "b" the "b" sits directly
                    ' under the "a".
                    Offset = New PointF(Location.X, Offset.Y + rec.Height)
                Next

                Return lr
            End If
        End Function

        ''' <summary>
        ''' Runs the same parser as DrawStringLine, but instead of drawing it grows a box around
        ''' every flushed run, including zero-width runs flushed at tag boundaries, which still pin
        ''' the box to the pen position there.
        ''' </summary>
        Private Function MeasureStringBoundsLine(g As Graphics, Text As String, Font As Font, Location As PointF) As RectangleF
            Me.Size = Font.Size
            Me.Font = Font.Name
            Me.InitialFont = Font.Name
            Me.InitialStyle = Font.Style
            Me.Style = FontStyle.Regular

            Me.Location = Location

            Me.BoldCount = 0
            Me.ItalicCount = 0
            Me.UnderlineCount = 0
            Me.StrikeOutCount = 0

            If Font.Style.HasFlag(FontStyle.Bold) Then Me.StartBold()
            If Font.Style.HasFlag(FontStyle.Italic) Then Me.StartItalic()
            If Font.Style.HasFlag(FontStyle.Underline) Then Me.StartUnderline()
            If Font.Style.HasFlag(FontStyle.Strikeout) Then Me.StartStrikeOut()

            Dim Tags As New Stack(Of String)
            Dim sb As New StringBuilder
            Dim index As Integer = 0
            Dim length As Integer = Text.Length
            Dim chars() As Char = Text.ToArray

            ' The extremes start at infinities, and the closing flush always replaces them, so the
            ' returned rectangle never holds infinite values.
            Dim minx As Single = Single.PositiveInfinity
            Dim maxx As Single = Single.NegativeInfinity
            Dim miny As Single = Single.PositiveInfinity
            Dim maxy As Single = Single.NegativeInfinity

            ' A backslash before "(" or ")" is dropped here. A ")" then fails the stop test
            ' because of the backslash, and is buffered.
            While index < length
                If chars(index) = "\" AndAlso index < length - 2 AndAlso Me.Tags.Contains(chars(index) & chars(index + 1)) AndAlso chars(index + 2) = "(" Then

                    'Start tag
                    Me.MeasureBuffer(g, sb, minx, maxx, miny, maxy)
                    sb.Clear()

                    Dim tag As String = chars(index) & chars(index + 1)
                    ' Same flush-then-change order as in drawing, so each run is measured in the
                    ' style it is drawn in.
                    Me.StartTagAction(tag)
                    Tags.Push(tag)

                    index += 3
                ElseIf chars(index) = ")" AndAlso Tags.Count > 0 AndAlso index > 0 AndAlso chars(index - 1) <> "\" Then

                    'Stop tag
                    Me.MeasureBuffer(g, sb, minx, maxx, miny, maxy)
                    sb.Clear()

                    Dim tag As String = Tags.Pop
                    Me.StopTagAction(tag)

                    index += 1

                ElseIf chars(index) = "\" AndAlso index < length - 1 AndAlso (chars(index + 1) = ")" OrElse chars(index + 1) = "(") Then

                    'escape
                    index += 1

                Else

                    'add char
                    sb.Append(chars(index))
                    index += 1

                End If
            End While

            'measure rest
            Me.MeasureBuffer(g, sb, minx, maxx, miny, maxy)
            ' Width and height span the smallest and largest extremes reached by any run on the
            ' line.
            Return New RectangleF(Location.X + minx, Location.Y + miny, maxx - minx, maxy - miny)
        End Function

        ''' <summary>
        ''' Draws the buffered run at the pen with the current family, size and style, then moves
        ''' the pen right by the run's width so the next run continues where this one ends.
        ''' GenericTypographic is used both to measure and to draw, so widths carry no extra padding
        ''' and runs join without gaps.
        ''' </summary>
        Private Sub DrawBuffer(g As Graphics, sb As StringBuilder)
            'create font
            Using ParentFont As New Font(Me.InitialFont, Me.Size), fnt As New Font(Me.Font, Me.Size, Me.Style), StringFormat As New StringFormat(StringFormat.GenericTypographic)
                'save textRenderingHint
                Dim iSaveTextRendering As Drawing.Text.TextRenderingHint = g.TextRenderingHint

                'draw string
                g.TextRenderingHint = Me.TextRenderingHint

                Dim text As String = sb.ToString
                Dim size As SizeF = Me.MeasureString(g, text, fnt)
                Dim parentSize As SizeF = Me.MeasureString(g, text, ParentFont)

                ' The run is shifted by the height difference between the caller's family without
                ' style and the current font at the same size, so their bottoms line up; if the
                ' base measures 15 high and a Symbol run 17, the run is drawn 2 higher.
                Dim location = New PointF(Me.Location.X, Me.Location.Y + (parentSize.Height - size.Height))

                Using sbBrush As New SolidBrush(Me.TextColor)
                    g.DrawString(text, fnt, sbBrush, location, StringFormat)
                End Using

                Me.Location = New PointF(Me.Location.X + size.Width + Me.WordBoundary, Me.Location.Y)

                'restore textRenderingHint
                g.TextRenderingHint = iSaveTextRendering
            End Using
        End Sub

        ''' <summary>
        ''' Mirrors DrawBuffer without drawing: it computes the same run position, widens the shared
        ''' extremes passed by reference, and advances the pen the same way so later runs land where
        ''' they would be drawn.
        ''' </summary>
        Private Sub MeasureBuffer(g As Graphics, sb As StringBuilder, ByRef minx As Single, ByRef maxx As Single, ByRef miny As Single, ByRef maxy As Single)
            'messure buffer
            Using ParentFont As New Font(Me.InitialFont, Me.Size), fnt As New Font(Me.Font, Me.Size, Me.Style)
                Using StringFormat As New StringFormat(StringFormat.GenericTypographic)
                    StringFormat.FormatFlags = StringFormat.FormatFlags Or StringFormatFlags.NoWrap 'without this, trailing spaces are not counted

                    'save textRenderingHint
                    Dim SaveTextRendering As Drawing.Text.TextRenderingHint = g.TextRenderingHint

                    'draw string
                    g.TextRenderingHint = Me.TextRenderingHint

                    Dim text As String = sb.ToString
                    Dim size As SizeF = Me.MeasureString(g, text, fnt)
                    Dim parentSize As SizeF = Me.MeasureString(g, text, ParentFont)

                    ' Same vertical shift as DrawBuffer, so the box matches where the run is
                    ' drawn.
                    Dim location = New PointF(Me.Location.X, Me.Location.Y + (parentSize.Height - size.Height))

                    'update min max
                    If location.X < minx Then minx = location.X
                    If location.X + size.Width > maxx Then maxx = location.X + size.Width
                    If location.Y < miny Then miny = location.Y
                    If location.Y + size.Height > maxy Then maxy = location.Y + size.Height

                    Me.Location = New PointF(Me.Location.X + size.Width + Me.WordBoundary, Me.Location.Y)

                    'restore textRenderingHint
                    g.TextRenderingHint = SaveTextRendering

                End Using
            End Using
        End Sub

        ''' <summary>
        ''' Only tags from the recognized set are ever pushed, so each one reaches a case here and
        ''' in StopTagAction.
        ''' </summary>
        Private Sub StartTagAction(Tag As String)
            Select Case Tag
                Case Me.UpperTag
                    Me.StartHigher()
                Case Me.LowerTag
                    Me.StartLower()
                Case Me.SymbolTag
                    Me.StartSymbol()
                Case Me.BoldTag
                    Me.StartBold()
                Case Me.ItalicTag
                    Me.StartItalic()
                Case Me.UnderlineTag
                    Me.StartUnderline()
                Case Me.StrikeOutTag
                    Me.StartStrikeOut()
            End Select
        End Sub

        Private Sub StopTagAction(Tag As String)
            Select Case Tag
                Case Me.UpperTag
                    Me.EndHigher()
                Case Me.LowerTag
                    Me.EndLower()
                Case Me.SymbolTag
                    Me.EndSymbol()
                Case Me.BoldTag
                    Me.StopBold()
                Case Me.ItalicTag
                    Me.StopItalic()
                Case Me.UnderlineTag
                    Me.StopUnderline()
                Case Me.StrikeOutTag
                    Me.StopStrikeOut()
            End Select
        End Sub

        ''' <summary>
        ''' Moves up by LineOffset of the size before shrinking it; at 10 pt the pen rises 3.5 and
        ''' the size becomes 8.
        ''' </summary>
        Private Sub StartHigher()
            Me.Location = New PointF(Me.Location.X, Me.Location.Y - Me.Size * Me.LineOffset)
            Me.Size *= Me.SizeOffset
        End Sub

        ''' <summary>
        ''' Undoes StartHigher in reverse order: the size returns to 10 first, then the pen moves
        ''' down by 10 times 0.35, back to its original height.
        ''' </summary>
        Private Sub EndHigher()
            Me.Size /= Me.SizeOffset
            Me.Location = New PointF(Me.Location.X, Me.Location.Y + Me.Size * Me.LineOffset)
        End Sub

        ''' <summary>
        ''' Moves down by twice LineOffset of the unshrunk size, at 10 pt by 7, then shrinks the
        ''' size to 8.
        ''' </summary>
        Private Sub StartLower()
            Me.Location = New PointF(Me.Location.X, Me.Location.Y + Me.Size * Me.LineOffset * 2)
            Me.Size *= Me.SizeOffset
        End Sub

        ''' <summary>
        ''' Restores the size before moving back up, so the same 7 is subtracted and the baseline
        ''' returns.
        ''' </summary>
        Private Sub EndLower()
            Me.Size /= Me.SizeOffset
            Me.Location = New PointF(Me.Location.X, Me.Location.Y - Me.Size * Me.LineOffset * 2)
        End Sub

        ''' <summary>
        ''' Only the family changes; size and style carry into the symbol run.
        ''' </summary>
        Private Sub StartSymbol()
            Me.Font = "Symbol"
        End Sub

        ''' <summary>
        ''' Returns to the caller's family rather than the previous one, so closing a symbol tag
        ''' nested in another also ends the outer one's family.
        ''' </summary>
        Private Sub EndSymbol()
            Me.Font = Me.InitialFont
        End Sub

        ''' <summary>
        ''' Sets the flag and counts the nesting depth; StopBold clears the flag only when the depth
        ''' reaches zero.
        ''' </summary>
        Private Sub StartBold()
            Me.Style = Me.Style Or FontStyle.Bold
            Me.BoldCount += 1
        End Sub

        ''' <summary>
        ''' Reached only for a pushed bold tag, so the count never drops below the one depth set by
        ''' a bold caller font.
        ''' </summary>
        Private Sub StopBold()
            Me.BoldCount -= 1
            If Me.BoldCount = 0 Then
                Me.Style = Me.Style And Not FontStyle.Bold
            End If
        End Sub

        Private Sub StartItalic()
            Me.Style = Me.Style Or FontStyle.Italic
            Me.ItalicCount += 1
        End Sub

        Private Sub StopItalic()
            Me.ItalicCount -= 1
            If Me.ItalicCount = 0 Then
                Me.Style = Me.Style And Not FontStyle.Italic
            End If
        End Sub

        Private Sub StartUnderline()
            Me.Style = Me.Style Or FontStyle.Underline
            Me.UnderlineCount += 1
        End Sub

        Private Sub StopUnderline()
            Me.UnderlineCount -= 1
            If Me.UnderlineCount = 0 Then
                Me.Style = Me.Style And Not FontStyle.Underline
            End If
        End Sub

        Private Sub StartStrikeOut()
            Me.Style = Me.Style Or FontStyle.Strikeout
            Me.StrikeOutCount += 1
        End Sub

        Private Sub StopStrikeOut()
            Me.StrikeOutCount -= 1
            If Me.StrikeOutCount = 0 Then
                Me.Style = Me.Style And Not FontStyle.Strikeout
            End If
        End Sub

        ''' <summary>
        ''' Empty text measures as zero without calling Graphics; the layout width of 100000 keeps
        ''' ordinary lines from wrapping, and the typographic format matches the one DrawBuffer
        ''' draws with.
        ''' </summary>
        Private Function MeasureString(graphics As Graphics, text As String, font As Font) As SizeF
            If String.IsNullOrEmpty(text) Then
                Return New SizeF(0, 0)
            End If

            Using StringFormat As New Drawing.StringFormat(Drawing.StringFormat.GenericTypographic)
                Return graphics.MeasureString(text, font, 100000, StringFormat)
            End Using
        End Function

        ''' <summary>
        ''' Each InsertTo method wraps the current selection in the named tag's markup, or inserts
        ''' an empty pair at the caret.
        ''' </summary>
        Public Sub InsertToUpperTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.UpperTag)
        End Sub

        Public Sub InsertToLowerTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.LowerTag)
        End Sub

        Public Sub InsertToSymbolTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.SymbolTag)
        End Sub

        ''' <summary>
        ''' Replaces the selection with a symbol run around the given text instead of wrapping the
        ''' selection.
        ''' </summary>
        Public Sub InsertToSymbolTag(tb As TextBoxBase, Text As String)
            Me.InsertTag(tb, Me.SymbolTag, Text)
        End Sub

        Public Sub InsertToBoldTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.BoldTag)
        End Sub

        Public Sub InsertToItalicTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.ItalicTag)
        End Sub

        Public Sub InsertToUnderlineTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.UnderlineTag)
        End Sub

        Public Sub InsertToStrikeOutTag(tb As TextBoxBase)
            Me.InsertTag(tb, Me.StrikeOutTag)
        End Sub

        ''' <summary>
        ''' Rebuilds the whole text as the part before the selection, the tag, "(", the selection,
        ''' ")" and the rest, then reselects the wrapped text; with "abc" and "b" selected, bold
        ''' gives "a\b(b)c" with selection start 4 and length 1, and an empty selection leaves the
        ''' caret between the parentheses.
        ''' </summary>
        Private Sub InsertTag(tb As TextBoxBase, Tag As String)
            If tb Is Nothing Then
                Exit Sub
            End If

            If String.IsNullOrEmpty(Tag) Then
                Exit Sub
            End If

            Dim startPos As Integer = tb.SelectionStart
            Dim firstpart As String = tb.Text.Substring(0, tb.SelectionStart)
            Dim selectedText = tb.SelectedText
            Dim lastpart As String = tb.Text.Substring(tb.SelectionStart + tb.SelectionLength, tb.Text.Length - (tb.SelectionStart + tb.SelectionLength))

            tb.Text = firstpart & Tag & "(" & selectedText & ")" & lastpart
            ' Adding 3 steps over the two tag characters and "(", which holds because every tag is
            ' two characters long.
            tb.SelectionStart = startPos + 3
            tb.SelectionLength = selectedText.Length
            tb.Focus()
        End Sub

        ''' <summary>
        ''' Ignores the selected text and replaces it with the tag around Text; an empty Text
        ''' inserts nothing.
        ''' </summary>
        Private Sub InsertTag(tb As TextBoxBase, Tag As String, Text As String)
            If tb Is Nothing Then
                Exit Sub
            End If

            If String.IsNullOrEmpty(Tag) Then
                Exit Sub
            End If

            If String.IsNullOrEmpty(Text) Then
                Exit Sub
            End If

            ' Only an exact TextBox, not a subclass, takes the Paste path, which replaces the
            ' selection in place; other boxes have their text rebuilt with the whole inserted
            ' markup selected, so "a" as a symbol selects the five characters "\g(a)".
            If tb.GetType Is GetType(TextBox) Then
                DirectCast(tb, TextBox).Paste(Tag & "(" & Text & ")")
            Else
                Dim startPos As Integer = tb.SelectionStart
                Dim firstpart As String = tb.Text.Substring(0, tb.SelectionStart)
                Dim selectedText = tb.SelectedText
                Dim lastpart As String = tb.Text.Substring(tb.SelectionStart + tb.SelectionLength, tb.Text.Length - (tb.SelectionStart + tb.SelectionLength))

                tb.Text = firstpart & Tag & "(" & Text & ")" & lastpart
                tb.SelectionStart = firstpart.Length
                tb.SelectionLength = (Tag & "(" & Text & ")").Length
            End If
        End Sub
    End Class
End Namespace
