''' <summary>
''' Shows text messages in a Scintilla control styled as Consolas 10 with a numbered margin. The
''' constructor sets the styles and hooks TextChanged so the margin width follows the line count,
''' and AddMessage appends a line and scrolls to it.
''' </summary>
Public Class frmCompilation
    ''' <summary>
    ''' Digit count of the line count last used to size the margin; starting at 0 forces a resize on
    ''' the first text change.
    ''' </summary>
    Private maxLineNumberCharLength As Integer = 0
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        Me.Icon = Appforms.frmMain.Icon

        Scintilla1.StyleResetDefault()
        Scintilla1.Styles(ScintillaNET.Style.Default).Font = "Consolas"
        Scintilla1.Styles(ScintillaNET.Style.Default).Size = 10
        ' Copies the Default font settings to every style, so it must come after they are set.
        Scintilla1.StyleClearAll()

        Scintilla1.IndentationGuides = ScintillaNET.IndentView.LookBoth

        Scintilla1.Margins(0).Type = ScintillaNET.MarginType.Number
        Scintilla1.Margins(0).Width = 26
        AddHandler Scintilla1.TextChanged, AddressOf AdjustLineNumbers

    End Sub


    Private Sub AdjustLineNumbers(sender As Object, e As EventArgs)
        Dim lineCount = Scintilla1.Lines.Count
        ' width of all the '9'
        Dim charlen = lineCount.ToString.Length
        ' Resizes only when the digit count changes, e.g. at 100 lines charlen is 3, so the width
        ' is that of "9999" plus 2 px.
        If charlen <> maxLineNumberCharLength Then
            maxLineNumberCharLength = charlen
            ' add some padding
            Dim paddingPx = 2
            Scintilla1.Margins(0).Width = Scintilla1.TextWidth(ScintillaNET.Style.LineNumber,
                                                               New String("9"c, charlen + 1)) + paddingPx
        End If
    End Sub
    Public Sub AddMessage(t As String)

        Scintilla1.AppendText(t & vbCrLf)

        ' Scrolls to the last character so the newest message stays in view.
        Scintilla1.ScrollRange(Scintilla1.Text.Length - 1, Scintilla1.Text.Length - 1)

    End Sub


End Class
