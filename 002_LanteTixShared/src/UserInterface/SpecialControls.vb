' Defines two small UI controls. A help button shows its HelpText in an information message box
' when clicked. A toolstrip separator draws a title over its line: it sizes its height from the
' measured title plus padding and cuts the line away where the text sits.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.Design
Namespace UserInterface
Public Class SmallHelpButton
    Inherits quasaNia.GeneralTools.ScaledImageButton
    Public Sub New()
        MyBase.New()
        BaseImage = My.Resources.Resources.helpsmall
        Size = New Size(24, 24)
        Text = String.Empty
        Margin = New Padding(0)
        Anchor = AnchorStyles.Left
    End Sub

    ''' <summary>
    ''' Reading Enabled through this type gives true exactly when HelpText is non-empty.
    ''' </summary>
    Public Overloads Property Enabled() As Boolean
        Get
            Return Not String.IsNullOrEmpty(htext)
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Private htext As String = String.Empty
    <Editor(GetType(MultilineStringEditor), GetType(UITypeEditor))> Public Property HelpText As String
        Get
            Return htext
        End Get
        Set(value As String)
            If value <> htext Then
                htext = value
                Enabled = Not String.IsNullOrEmpty(value)
            End If
        End Set
    End Property

    Protected Overrides Sub OnClick(e As EventArgs)
        MyBase.OnClick(e)
        ' A click with empty help text shows nothing.
        If Not String.IsNullOrEmpty(HelpText) Then ShowHelp(HelpText)
    End Sub

    Protected Overridable Sub ShowHelp(text As String)
        MessageBox.Show(Parent, text, "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub
End Class

Public Class TitledToolstripSeparator
    Inherits ToolStripSeparator
    Public Sub New()
        Title = "Section"
    End Sub
    Private _title As String

    Public Property Title As String
        Get
            Return _title
        End Get
        Set(value As String)
            ' In Visual Basic a Nothing string compares equal to an empty one, so the first
            ' assignment of "Section" counts as a change.
            If value <> _title Then
                _title = value
                ' Only a repaint is requested; the preferred size is computed again only when
                ' layout asks for it.
                Invalidate()
            End If
        End Set
    End Property

    Public Overrides Function GetPreferredSize(constrainingSize As Size) As Size
        Dim basesize As Size
        basesize = MyBase.GetPreferredSize(constrainingSize)
        Dim ts As ToolStrip = Parent
        ' A separator that is not yet on a ToolStrip gets a fixed height of 15.
        If ts Is Nothing Then Return New Size(basesize.Width, 15)
        Using g As Graphics = ts.CreateGraphics
            Dim f As Font = Parent.Font
            Dim sz As SizeF = g.MeasureString(Title, f)
            ' For example, a text height of 13.4 with padding 2 and 2 gives 14 + 4 = 18; the width
            ' stays the base width.
            Return New Size(basesize.Width, CInt(Math.Ceiling(sz.Height)) + Padding.Top + Padding.Bottom)
        End Using
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
        ' The container keeps the clip changes below from leaking into later painting.
        Dim state As GraphicsContainer = e.Graphics.BeginContainer()
        Dim f As Font = Parent.Font
        Dim sz As SizeF = e.Graphics.MeasureString(Title, f)
        Dim x As Integer = Padding.Left
        ' Centres the text vertically: a height of 20 and a text height of 14 gives 10 - 7 = 3,
        ' plus the top padding.
        Dim y As Integer = CInt((Height / 2) - (sz.Height / 2)) + Padding.Top
        Dim textrect As New Rectangle(x, y, CInt(Math.Ceiling(sz.Width)), CInt(Math.Ceiling(sz.Height)))
        ' The separator line is drawn everywhere except behind the title.
        e.Graphics.ExcludeClip(textrect)
        Dim prend As New ToolStripProfessionalRenderer
        Dim args As New ToolStripSeparatorRenderEventArgs(e.Graphics, Me, False)
        prend.DrawSeparator(args)
        e.Graphics.ResetClip()
        ' The text is clipped to its own rectangle, so it never spills onto the line area.
        e.Graphics.SetClip(textrect)
        Using b As New SolidBrush(ForeColor)
            e.Graphics.DrawString(Title, f, b, textrect)
        End Using
        e.Graphics.EndContainer(state)
    End Sub
End Class
End Namespace
