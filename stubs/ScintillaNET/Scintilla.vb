' Stand-in for ScintillaNET (the Scintilla source-editing control for Windows Forms), which no
' package registry serves here. It holds only the members the LanteTix SDK Code Editor calls: a
' multi-line Windows Forms rich text box (whose positions follow scrolling under Mono, where a plain
' text box's do not) with a line-number margin, styles that carry a font name and
' size (StyleClearAll applies the default style's font to the text), and the text, append, scroll
' and measuring calls.
Imports System.Drawing
Imports System.Windows.Forms

Namespace ScintillaNET

    Public Enum IndentView
        None
        LookBoth
    End Enum

    Public Enum MarginType
        Symbol
        Number
    End Enum

    ''' <summary>A text style: font name and size.</summary>
    Public Class Style
        Public Const [Default] As Integer = 32
        Public Const LineNumber As Integer = 33

        Public Property Font As String = "Courier New"
        Public Property Size As Integer = 10
    End Class

    Public Class Margin
        Friend ReadOnly Owner As Scintilla
        Private _type As MarginType
        Private _width As Integer

        Friend Sub New(owner As Scintilla)
            Me.Owner = owner
        End Sub

        Public Property Type As MarginType
            Get
                Return _type
            End Get
            Set(value As MarginType)
                _type = value
                Owner.UpdateMargin()
            End Set
        End Property

        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = value
                Owner.UpdateMargin()
            End Set
        End Property
    End Class

    Public Class Scintilla
        Inherits Control

        Private ReadOnly box As New RichTextBox With {.Multiline = True, .ScrollBars = RichTextBoxScrollBars.Both, .WordWrap = False,
            .AcceptsTab = True, .DetectUrls = False, .BorderStyle = BorderStyle.None, .HideSelection = False}
        Private ReadOnly lineMargin As New Panel With {.Width = 0}
        Private ReadOnly _styles As New Dictionary(Of Integer, Style)
        Private ReadOnly _margins As New List(Of Margin)

        Public Property IndentationGuides As IndentView

        Public Sub New()
            For i = 0 To 4
                _margins.Add(New Margin(Me))
            Next
            Controls.Add(box)
            Controls.Add(lineMargin)
            AddHandler box.TextChanged, Sub(s, e) OnTextChanged(e)
            AddHandler box.TextChanged, Sub() lineMargin.Invalidate()
            AddHandler box.KeyUp, Sub() lineMargin.Invalidate()
            AddHandler box.MouseUp, Sub() lineMargin.Invalidate()
            AddHandler box.MouseWheel, Sub() lineMargin.Invalidate()
            AddHandler box.VScroll, Sub() lineMargin.Invalidate()
            AddHandler lineMargin.Paint, AddressOf PaintLineNumbers
        End Sub

        Public Overrides Property Text As String
            Get
                Return box.Text
            End Get
            Set(value As String)
                box.Text = value
            End Set
        End Property

        Public ReadOnly Property Styles(index As Integer) As Style
            Get
                If Not _styles.ContainsKey(index) Then _styles(index) = New Style
                Return _styles(index)
            End Get
        End Property

        Public ReadOnly Property Margins(index As Integer) As Margin
            Get
                Return _margins(index)
            End Get
        End Property

        ''' <summary>The lines of the text; an empty text has one line.</summary>
        Public ReadOnly Property Lines As IReadOnlyList(Of String)
            Get
                Return box.Text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
            End Get
        End Property

        ''' <summary>Sets every style back to the default font and size.</summary>
        Public Sub StyleResetDefault()
            _styles.Clear()
        End Sub

        ''' <summary>Gives every style, and the text, the font of the default style.</summary>
        Public Sub StyleClearAll()
            Dim def = Styles(Style.Default)
            For Each s In _styles.Values
                s.Font = def.Font
                s.Size = def.Size
            Next
            box.Font = New Font(def.Font, def.Size)
            lineMargin.Font = box.Font
        End Sub

        ''' <summary>Width in pixels of the text drawn in the given style.</summary>
        Public Function TextWidth(styleIndex As Integer, text As String) As Integer
            Dim s = Styles(styleIndex)
            Using f As New Font(s.Font, s.Size)
                Return TextRenderer.MeasureText(text, f).Width
            End Using
        End Function

        Public Sub AppendText(text As String)
            box.AppendText(text)
        End Sub

        ''' <summary>Scrolls so that the given range of the text is visible.</summary>
        Public Sub ScrollRange(start As Integer, [end] As Integer)
            box.SelectionStart = Math.Max(0, Math.Min([end], box.TextLength))
            box.SelectionLength = 0
            box.ScrollToCaret()
        End Sub

        Friend Sub UpdateMargin()
            Dim m = _margins(0)
            lineMargin.Width = If(m.Type = MarginType.Number, m.Width, 0)
            PerformLayout()
            lineMargin.Invalidate()
        End Sub

        ' The margin on the left, the text box in the rest.
        Protected Overrides Sub OnLayout(e As LayoutEventArgs)
            lineMargin.SetBounds(0, 0, lineMargin.Width, ClientSize.Height)
            box.SetBounds(lineMargin.Width, 0, Math.Max(0, ClientSize.Width - lineMargin.Width), ClientSize.Height)
            MyBase.OnLayout(e)
        End Sub

        Private Sub PaintLineNumbers(sender As Object, e As PaintEventArgs)
            e.Graphics.Clear(SystemColors.Control)
            Dim topChar = box.GetCharIndexFromPosition(New Point(1, 1))
            Dim first = box.Text.Substring(0, Math.Max(0, Math.Min(topChar, box.TextLength))).Count(Function(c) c = vbLf)
            Dim lineHeight = box.Font.Height
            Dim count = Lines.Count
            Dim line = first
            ' Each number at its line's place: the top line may be scrolled partly out of view.
            Dim start = box.GetFirstCharIndexFromLine(line)
            Dim y = If(start < 0, lineMargin.Height, box.GetPositionFromCharIndex(start).Y)
            While line < count AndAlso y < lineMargin.Height
                TextRenderer.DrawText(e.Graphics, (line + 1).ToString, box.Font, New Rectangle(0, y, lineMargin.Width - 2, lineHeight),
                                      SystemColors.GrayText, TextFormatFlags.Right)
                y += lineHeight
                line += 1
            End While
        End Sub
    End Class

End Namespace
