Imports prilarix.jwGraph
Imports SvgNet.SvgGdi
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Text
Imports System.Windows.Forms

Namespace Global.prilarix.Tools.StyledTextRenderer
Public Class TextStyledRenderer
    ''' <summary>
    ''' Every tag is a backslash plus one character. The scanner treats it as a tag only when "("
    ''' follows directly, and InsertTag relies on every tag being two characters long.
    ''' </summary>
    Public Const SymbolTag As String = "\g"
    Public Const LowerTag As String = "\-"
    Public Const UpperTag As String = "\+"
    Public Const ItalicTag As String = "\i"
    Public Const BoldTag As String = "\b"
    Public Const UnderlineTag As String = "\u"
    Public Const StrikeOutTag As String = "\x"

    ''' <summary>
    ''' Raising moves the pen up by 0.35 of the current size, and lowering moves it down by twice
    ''' that; both then scale the size by 0.8. With size 10 that is 3.5 up or 7 down, and the run is
    ''' drawn at size 8.
    ''' </summary>
    Private Const LineOffset As Single = 0.35
    Private Const SizeOffset As Single = 0.8
    Private Const LineOffsetLower As Single = LineOffset
    ''' <summary>
    ''' Extra gap added after each run's width when the pen advances; at zero, runs touch exactly.
    ''' </summary>
    Private Const WordBoundary As Single = 0

    ''' <summary>
    ''' Holds the seven tag strings so that a backslash and the next character can be tested with
    ''' one lookup.
    ''' </summary>
    Private Tags As HashSet(Of String)
    ''' <summary>
    ''' Pen position for the next run; tag actions move it up or down, and DrawBuffer and
    ''' MeasureBuffer advance its X after each run.
    ''' </summary>
    Private Location As PointF
    ''' <summary>
    ''' Current em size; it is multiplied by 0.8 for each open raise or lower tag and divided back
    ''' when the tag closes.
    ''' </summary>
    Private Size As Single
    ''' <summary>
    ''' Current family name, switched to Symbol by \g. Inside this class, the bare name Font in New
    ''' Font(Font, Size, Style) refers to this string field.
    ''' </summary>
    Private Font As String
    Private Style As FontStyle
    ''' <summary>
    ''' Family and style of the caller's font, captured for each line. InitialFont also builds the
    ''' regular reference font used for vertical alignment.
    ''' </summary>
    Private InitialFont As String
    Private InitialStyle As FontStyle
    ''' <summary>
    ''' Nesting count for each style; its bit stays set while the count is above zero. A bold base
    ''' font plus \b(...) counts 2, so closing the tag leaves the text bold.
    ''' </summary>
    Private BoldCount As Integer
    Private ItalicCount As Integer
    Private UnderlineCount As Integer
    Private StrikeOutCount As Integer

    ''' <summary>
    ''' Applied only to non-SVG graphics while a run is drawn or measured; the previous hint is
    ''' restored afterwards.
    ''' </summary>
    Public Property TextRenderingHint As System.Drawing.Text.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
    Public Property TextColor As Color = Color.Black


    ''' <summary>
    ''' Fills the tag set; any other backslash pair is treated as plain text.
    ''' </summary>
    Sub New()
        Tags = New HashSet(Of String)
        Tags.Add(SymbolTag)
        Tags.Add(LowerTag)
        Tags.Add(UpperTag)
        Tags.Add(BoldTag)
        Tags.Add(ItalicTag)
        Tags.Add(UnderlineTag)
        Tags.Add(StrikeOutTag)
    End Sub

    ''' <summary>
    ''' Use text tags to set specific text styling (italic, lower, upper, bold, underline, strikeout)
    ''' </summary>
    Sub DrawString(g As IGraphics, Text As String, Font As Font, Location As PointF)
        ' Nothing or empty text returns before any state is touched.
        If String.IsNullOrEmpty(Text) Then Exit Sub

        ' CRLF is folded to LF first, so a Windows line break gives one line and no stray CR
        ' character.
        Dim lines = Split(Text.Replace(vbCrLf, vbLf), vbLf)
        If lines.Count = 1 Then
            ' A single line is drawn with Location as the pen start and is not shifted by its
            ' measured top, unlike the lines drawn below.
            DrawStringLine(g, Text, Font, Location)
        Else
            Dim offset = Location
            For l = 0 To lines.Count - 1
                ' Each line is measured at the origin, so LineBounds.Top is the offset from the
                ' pen start to the line's visible top, and subtracting it puts that top at
                ' offset.Y. Empty lines still measure one line height, so blank lines keep their
                ' space.
                Dim LineBounds = MeasureStringBounds(g, lines(l), Font)
                DrawStringLine(g, lines(l), Font, New PointF(offset.X, offset.Y - LineBounds.Top))
                ' The next line starts back at the left margin, one measured line height lower.
                offset = New PointF(Location.X, offset.Y + LineBounds.Height)

            Next
        End If

    End Sub

    ''' <summary>
    ''' Resets all renderer state for this line and then scans it. Plain characters gather in sb,
    ''' and each tag open or close first draws the gathered run in the style that was active, then
    ''' changes the style.
    ''' </summary>
    Private Sub DrawStringLine(g As IGraphics, Text As String, Font As Font, Location As PointF)
        Size = Font.Size
        Me.Font = Font.Name
        InitialFont = Font.Name
        InitialStyle = Font.Style
        Style = FontStyle.Regular
        Me.Location = Location
        BoldCount = 0
        ItalicCount = 0
        UnderlineCount = 0
        StrikeOutCount = 0
        ' Base font styles go through the Start methods, so their counts start at 1 and no tag
        ' inside the line can clear them.
        If Font.Style.HasFlag(FontStyle.Bold) Then StartBold()
        If Font.Style.HasFlag(FontStyle.Italic) Then StartItalic()
        If Font.Style.HasFlag(FontStyle.Underline) Then StartUnderline()
        If Font.Style.HasFlag(FontStyle.Strikeout) Then StartStrikeOut()

        Dim StyleStack As New Stack(Of String)
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim l = Text.Length
        Dim chars = Text.ToArray

        While i < l
            ' The check i < l - 2 keeps chars(i + 2) in range. A backslash pair that is not in
            ' Tags, or not followed by "(", falls through as text. For example, in H\-(2)O the run
            ' H is drawn first, and then \- lowers and shrinks the pen before 2 is drawn.
            If chars(i) = "\" AndAlso i < l - 2 AndAlso Tags.Contains(chars(i) & chars(i + 1)) AndAlso chars(i + 2) = "(" Then
                'text tag start
                DrawBuffer(g, sb)
                sb.Clear()
                Dim Tag = chars(i) & chars(i + 1)
                StartTagAction(Tag)
                StyleStack.Push(Tag)
                i += 3
            ElseIf chars(i) = ")" AndAlso StyleStack.Count > 0 AndAlso i > 0 AndAlso chars(i - 1) <> "\" Then
                'text tag end ')'
                DrawBuffer(g, sb)
                sb.Clear()
                ' A ")" closes a tag only when one is open and the ")" is not escaped; with an
                ' empty stack it stays as text. Pop returns the innermost tag, so tags are closed
                ' in reverse order of opening.
                Dim Tag = StyleStack.Pop
                StopTagAction(Tag)
                i += 1
            ElseIf chars(i) = "\" AndAlso i < l - 1 AndAlso (chars(i + 1) = ")" OrElse chars(i + 1) = "(") Then
                'escaped ( or )
                i += 1
                ' For \( or \) only the backslash is skipped. On the next pass the bracket is kept
                ' as text: "(" is never a tag end, and ")" follows a backslash.
                Continue While
            Else
                sb.Append(chars(i))
                i += 1
            End If
        End While
        ' Flushes the trailing run; tags still open at the end simply stay applied to it.
        DrawBuffer(g, sb)
    End Sub

    ''' <summary>
    ''' Measures at the origin, which is how DrawString finds each line's top offset.
    ''' </summary>
    Function MeasureStringBounds(g As IGraphics, Text As String, Font As Font) As RectangleF
        Return MeasureStringBounds(g, Text, Font, PointF.Empty)
    End Function
    ''' <summary>
    ''' For several lines, Left and Top come from the first line, the width from the widest line and
    ''' the height from the sum of all line heights. Each line is measured one accumulated height
    ''' lower.
    ''' </summary>
    Function MeasureStringBounds(g As IGraphics, Text As String, Font As Font, Location As PointF) As RectangleF
        Dim lines = Split(Text.Replace(vbCrLf, vbLf), vbLf)
        If lines.Count = 1 Then
            Return MeasureStringBoundsLine(g, Text, Font, Location)
        Else
            Dim offset = Location
            Dim Bounds As RectangleF
            For l = 0 To lines.Count - 1
                Dim LineBounds = MeasureStringBoundsLine(g, lines(l), Font, offset)
                If l = 0 Then
                    Bounds = New RectangleF(Location.X + LineBounds.Left, Location.Y + LineBounds.Top, LineBounds.Width, LineBounds.Height)
                Else
                    Bounds = New RectangleF(Bounds.Left, Bounds.Top, Math.Max(Bounds.Width, LineBounds.Width), Bounds.Height + LineBounds.Height)
                End If

                offset = New PointF(Location.X, offset.Y + LineBounds.Height)


            Next
            Return Bounds
        End If

    End Function


    ''' <summary>
    ''' Runs the same scanner as DrawStringLine but measures each run instead of drawing it, growing
    ''' a box over the run rectangles. The reset at its start overwrites any state an earlier
    ''' drawing pass left.
    ''' </summary>
    Private Function MeasureStringBoundsLine(g As IGraphics, Text As String, Font As Font, Location As PointF) As RectangleF
        Dim EmptyText As Boolean = False
        ' Empty text is measured as W only to obtain a line height.
        If String.IsNullOrEmpty(Text) Then Text = "W" : EmptyText = True

        Size = Font.Size
        Me.Font = Font.Name
        InitialFont = Font.Name
        InitialStyle = Font.Style
        Style = FontStyle.Regular
        Me.Location = Location
        BoldCount = 0
        ItalicCount = 0
        UnderlineCount = 0
        StrikeOutCount = 0
        If Font.Style.HasFlag(FontStyle.Bold) Then StartBold()
        If Font.Style.HasFlag(FontStyle.Italic) Then StartItalic()
        If Font.Style.HasFlag(FontStyle.Underline) Then StartUnderline()
        If Font.Style.HasFlag(FontStyle.Strikeout) Then StartStrikeOut()


        Dim StyleStack As New Stack(Of String)
        Dim sb As New StringBuilder
        Dim i As Integer = 0
        Dim l = Text.Length
        Dim chars = Text.ToArray

        ' These start inverted, so the first MeasureBuffer call, even on an empty run, sets all
        ' four edges.
        Dim minx As Single = Single.PositiveInfinity
        Dim maxx As Single = Single.NegativeInfinity
        Dim miny As Single = Single.PositiveInfinity
        Dim maxy As Single = Single.NegativeInfinity

        While i < l
            If chars(i) = "\" AndAlso i < l - 2 AndAlso Tags.Contains(chars(i) & chars(i + 1)) AndAlso chars(i + 2) = "(" Then
                'text tag start
                MeasureBuffer(g, sb, minx, maxx, miny, maxy)
                sb.Clear()
                Dim Tag = chars(i) & chars(i + 1)
                StartTagAction(Tag)
                StyleStack.Push(Tag)
                i += 3
            ElseIf chars(i) = ")" AndAlso StyleStack.Count > 0 AndAlso i > 0 AndAlso chars(i - 1) <> "\" Then
                'text tag end ')'
                MeasureBuffer(g, sb, minx, maxx, miny, maxy)
                sb.Clear()
                Dim Tag = StyleStack.Pop
                StopTagAction(Tag)
                i += 1
            ElseIf chars(i) = "\" AndAlso i < l - 1 AndAlso (chars(i + 1) = ")" OrElse chars(i + 1) = "(") Then
                'escaped ( or )
                i += 1
            Else
                sb.Append(chars(i))
                i += 1
            End If
        End While
        MeasureBuffer(g, sb, minx, maxx, miny, maxy)
        'primary bounds of text
        Dim Bounds = New RectangleF(Location.X + minx, Location.Y + miny, maxx - minx, maxy - miny)

        ' X and width are set to 0, so a blank line does not widen the multi-line bounds, while
        ' its height still counts.
        If EmptyText Then
            'empty text, so set width to 0, and height to height of one line
            Return New RectangleF(0, Bounds.Y, 0, Bounds.Height)
        Else
            Return Bounds
        End If

    End Function

    ''' <summary>
    ''' Draws one run in the current family, size and style, then moves the pen right by its width.
    ''' The run is shifted by the height difference between the caller's family in regular style and
    ''' the current font at the same size, so taller fonts line up at the bottom. For example,
    ''' heights 12 and 14 move the run up by 2.
    ''' </summary>
    Private Sub DrawBuffer(g As IGraphics, sb As StringBuilder)
        Dim OldTextRenderingHint As System.Drawing.Text.TextRenderingHint
        Using LargeSizeFont As New Font(InitialFont, Size)
            Using SpecificSizeFont As New Font(Font, Size, Style)
                Using sf As New StringFormat(StringFormat.GenericTypographic)
                    sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                    Dim IsSvg As Boolean = TypeOf (g) Is SvgGraphics
                    'svg rendering records
                    If Not IsSvg Then OldTextRenderingHint = g.TextRenderingHint
                    If Not IsSvg Then g.TextRenderingHint = TextRenderingHint
                    Dim s = sb.ToString
                    ' For an empty run both sizes are zero, so the pen does not move.
                    Dim SizeText = MeasureString(g, s, SpecificSizeFont)
                    Dim LargeSizeText = MeasureString(g, s, LargeSizeFont)
                    'adjust location for font styles
                    Dim AdjustedLocation = New PointF(Location.X, Location.Y + (LargeSizeText.Height - SizeText.Height))

                    Using brush As New SolidBrush(TextColor)
                        g.DrawString(s, SpecificSizeFont, brush, AdjustedLocation, sf)
                    End Using

                    ' The pen advances by the styled width, so the next run follows bold or Symbol
                    ' text without overlapping it.
                    Location = New PointF(Location.X + SizeText.Width + WordBoundary, Location.Y)
                    If Not IsSvg Then g.TextRenderingHint = OldTextRenderingHint

                End Using
            End Using
        End Using


    End Sub

    ''' <summary>
    ''' Uses the same fonts, placement and advance as DrawBuffer, adding NoWrap. It widens the four
    ''' ByRef edges to cover the run's rectangle, in the same coordinates as Location.
    ''' </summary>
    Private Sub MeasureBuffer(g As IGraphics, sb As StringBuilder, ByRef minx As Single, ByRef maxx As Single, ByRef miny As Single, ByRef maxy As Single)
        Dim OldTextRenderingHint As System.Drawing.Text.TextRenderingHint
        Using LargeSizeFont As New Font(InitialFont, Size)
            Using SpecificSizeFont As New Font(Font, Size, Style)
                Using sf As New StringFormat(StringFormat.GenericTypographic)
                    sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.NoWrap Or StringFormatFlags.MeasureTrailingSpaces

                    Dim IsSvg As Boolean = TypeOf (g) Is SvgGraphics
                    'svg rendering records
                    If Not TypeOf (g) Is SvgGraphics Then OldTextRenderingHint = g.TextRenderingHint
                    If Not IsSvg Then g.TextRenderingHint = TextRenderingHint


                    Dim s = sb.ToString
                    Dim SizeText = MeasureString(g, s, SpecificSizeFont)
                    Dim LargeSizeText = MeasureString(g, s, LargeSizeFont)
                    Dim AdjustedLocation = New PointF(Location.X, Location.Y + (LargeSizeText.Height - SizeText.Height))
                    If AdjustedLocation.X < minx Then minx = AdjustedLocation.X
                    If AdjustedLocation.X + SizeText.Width > maxx Then maxx = AdjustedLocation.X + SizeText.Width
                    If AdjustedLocation.Y < miny Then miny = AdjustedLocation.Y
                    If AdjustedLocation.Y + SizeText.Height > maxy Then maxy = AdjustedLocation.Y + SizeText.Height

                    Location = New PointF(Location.X + SizeText.Width + WordBoundary, Location.Y)
                    If Not IsSvg Then g.TextRenderingHint = OldTextRenderingHint
                End Using
            End Using
        End Using


    End Sub



    ''' <summary>
    ''' Maps a tag to its state change, and StopTagAction undoes it. Through the stack, the scanner
    ''' calls StopTagAction for the same tag as the matching start for every tag that gets closed.
    ''' </summary>
    Private Sub StartTagAction(Tag As String)
        Select Case Tag
            Case UpperTag
                StartHigher()
            Case LowerTag
                StartLower()
            Case SymbolTag
                StartSymbol()
            Case BoldTag
                StartBold()
            Case ItalicTag
                StartItalic()
            Case UnderlineTag
                StartUnderline()
            Case StrikeOutTag
                StartStrikeOut()
        End Select
    End Sub
    Private Sub StopTagAction(Tag As String)
        Select Case Tag
            Case UpperTag
                EndHigher()
            Case LowerTag
                EndLower()
            Case SymbolTag
                EndSymbol()
            Case BoldTag
                StopBold()
            Case ItalicTag
                StopItalic()
            Case UnderlineTag
                StopUnderline()
            Case StrikeOutTag
                StopStrikeOut()
        End Select
    End Sub


    ''' <summary>
    ''' The pen is raised before the size shrinks and lowered after the size is restored, so it
    ''' returns to its Y. At size 10 it moves up 3.5 and draws at 8; on close it is back at 10 and
    ''' moves down 3.5.
    ''' </summary>
    Private Sub StartHigher()
        Location = New PointF(Location.X, Location.Y - (Size * LineOffset))
        Size *= SizeOffset
    End Sub
    Private Sub EndHigher()
        Size /= SizeOffset
        Location = New PointF(Location.X, Location.Y + (Size * LineOffset))
    End Sub

    ''' <summary>
    ''' Lowering uses twice the offset, so at size 10 the pen moves down 7 and draws at 8.
    ''' </summary>
    Private Sub StartLower()
        Location = New PointF(Location.X, Location.Y + (Size * LineOffsetLower * 2))
        Size *= SizeOffset
    End Sub
    Private Sub EndLower()
        Size /= SizeOffset
        Location = New PointF(Location.X, Location.Y - (Size * LineOffsetLower * 2))
    End Sub

    ''' <summary>
    ''' Symbol has no nesting count, so the first closing \g restores the caller's family even
    ''' inside another \g.
    ''' </summary>
    Private Sub StartSymbol()
        Font = "Symbol"
    End Sub
    Private Sub EndSymbol()
        Font = InitialFont
    End Sub

    Private Sub StartBold()
        Style = Style Or FontStyle.Bold
        BoldCount += 1
    End Sub
    ''' <summary>
    ''' The bit is cleared only when the count reaches zero, so a bold base style or an outer \b
    ''' keeps the text bold.
    ''' </summary>
    Private Sub StopBold()
        BoldCount -= 1
        If BoldCount = 0 Then Style = Style And (Not FontStyle.Bold)
    End Sub
    Private Sub StartItalic()
        Style = Style Or FontStyle.Italic
        ItalicCount += 1
    End Sub

    Private Sub StopItalic()
        ItalicCount -= 1
        If ItalicCount = 0 Then Style = Style And (Not FontStyle.Italic)
    End Sub
    Private Sub StartUnderline()
        Style = Style Or FontStyle.Underline
        UnderlineCount += 1
    End Sub
    Private Sub StopUnderline()
        UnderlineCount -= 1
        If UnderlineCount = 0 Then Style = Style And (Not FontStyle.Underline)
    End Sub
    Private Sub StartStrikeOut()
        Style = Style Or FontStyle.Strikeout
        StrikeOutCount += 1
    End Sub

    Private Sub StopStrikeOut()
        StrikeOutCount -= 1
        If StrikeOutCount = 0 Then Style = Style And (Not FontStyle.Strikeout)
    End Sub

    ''' <summary>
    ''' Returns zero size for empty runs, so the empty flushes at tag boundaries do not advance the
    ''' pen.
    ''' </summary>
    Private Function MeasureString(graphics As IGraphics, text As String, font As Font) As SizeF
        If String.IsNullOrEmpty(text) Then Return New SizeF(0, 0)
        Using sf As New StringFormat(StringFormat.GenericTypographic)
            ' Trailing spaces count toward the width, so a space before a tag still advances the
            ' pen; 100000 is the layout width passed to the measurement.
            sf.FormatFlags = sf.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
            Return graphics.MeasureString(text, font, 100000, sf)
        End Using
    End Function

    ''' <summary>
    ''' Editor helpers: each wraps the current selection in the named tag, or inserts an empty pair
    ''' at the caret when nothing is selected.
    ''' </summary>
    Public Sub InsertToUpperTag(tb As TextBoxBase)
        InsertTag(tb, UpperTag)
    End Sub
    Public Sub InsertToLowerTag(tb As TextBoxBase)
        InsertTag(tb, LowerTag)
    End Sub
    Public Sub InsertToSymbolTag(tb As TextBoxBase)
        InsertTag(tb, SymbolTag)
    End Sub
    Public Sub InsertToSymbolTag(tb As TextBoxBase, Text As String)
        InsertTag(tb, SymbolTag, Text)
    End Sub
    Public Sub InsertToBoldTag(tb As TextBoxBase)
        InsertTag(tb, BoldTag)
    End Sub
    Public Sub InsertToItalicTag(tb As TextBoxBase)
        InsertTag(tb, ItalicTag)
    End Sub
    Public Sub InsertToUnderlineTag(tb As TextBoxBase)
        InsertTag(tb, UnderlineTag)
    End Sub
    Public Sub InsertToStrikeOutTag(tb As TextBoxBase)
        InsertTag(tb, StrikeOutTag)
    End Sub

    ''' <summary>
    ''' Rebuilds the text as before, tag, "(", selection, ")", after, and then reselects the
    ''' original text inside the brackets; the +3 covers the two tag characters and the "(". With
    ''' nothing selected, the caret lands between the brackets.
    ''' </summary>
    Private Sub InsertTag(tb As TextBoxBase, Tag As String)
        Dim st = tb.SelectionStart
        Dim before = tb.Text.Substring(0, tb.SelectionStart)
        Dim selected = tb.SelectedText
        Dim after = tb.Text.Substring(tb.SelectionStart + tb.SelectionLength, tb.Text.Length - (tb.SelectionStart + tb.SelectionLength))
        tb.Text = before & Tag & "(" & selected & ")" & after
        tb.SelectionStart = st + 3
        tb.SelectionLength = selected.Length
        tb.Focus()
    End Sub

    ''' <summary>
    ''' Replaces the selection with Tag(Text), dropping the selected text. The Paste branch runs
    ''' only when tb is exactly a TextBox and not a derived type; the other branch selects the whole
    ''' insertion.
    ''' </summary>
    Private Sub InsertTag(tb As TextBoxBase, Tag As String, Text As String)
        If tb.GetType = GetType(TextBox) Then
            'undo after insert is supported for TextBox.Paste
            CType(tb, TextBox).Paste(Tag & "(" & Text & ")")
        Else
            Dim st = tb.SelectionStart
            Dim before = tb.Text.Substring(0, tb.SelectionStart)
            Dim selected = tb.SelectedText
            Dim after = tb.Text.Substring(tb.SelectionStart + tb.SelectionLength, tb.Text.Length - (tb.SelectionStart + tb.SelectionLength))
            tb.Text = before & Tag & "(" & Text & ")" & after
            tb.SelectionStart = before.Length
            tb.SelectionLength = (Tag & "(" & Text & ")").Length
        End If
    End Sub

End Class
End Namespace
