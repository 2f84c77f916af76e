Imports prilarix.jwGraph
Imports System.Drawing.Text
Imports System.Drawing.Drawing2D

Namespace Global.prilarix.Tools.StyledTextRendererV2

    ''' <summary>
    ''' Ein erweiterter Text-Renderer der auch Formatanweisungen versteht
    ''' </summary>
    Public Class StyledTextRenderer

        ''' <summary>
        ''' Every tag is a backslash plus one letter, so each is exactly two characters long.
        ''' </summary>
        Public Const SymbolTag = "\g" 'Folgende Zeichen als Symbolzeichen interpretieren (bis Zeile-Ende)
        Public Const LowerTag = "\-" 'Folgende Zeichen als Tiefgestellt interpretieren (bis Zeile-Ende)
        Public Const UpperTag = "\+" 'Folgende Zeichen als Hochgestellt interpretieren (bis Zeile-Ende)
        Public Const ItalicTag = "\i" 'Italic-Text
        Public Const BoldTag = "\b" 'Bold-Text
        Public Const UnderlineTag = "\u" 'Unterstrichener Text
        Public Const StrikeOutTag = "\x" 'Durchgestrichener Text

        'Linie bei strikeout
        'Unterlänge bei underline
        Private Const LineOffset As Single = 0.35F
        Private Const SizeOffset As Single = 0.8F

        'Offset von Unterkante Grund-Text zu Oberkante Linie bei underline
        Private Const LineOffsetLower As Single = 0.35F


        'Offset zu Wortgrenze
        Private Const WordBoundary As Single = 0.0F

        ''' <summary>
        ''' Holds each tag constant once; it is filled only by the constructor.
        ''' </summary>
        Private ReadOnly Tags As New HashSet(Of String)

        Public Sub New()
            SetupTags()
        End Sub


        ''' <summary>
        ''' A new tag needs both a constant above and a line here, or Tags will not contain it.
        ''' </summary>
        Private Sub SetupTags()
            Tags.Add(SymbolTag)
            Tags.Add(LowerTag)
            Tags.Add(UpperTag)
            Tags.Add(BoldTag)
            Tags.Add(ItalicTag)
            Tags.Add(UnderlineTag)
            Tags.Add(StrikeOutTag)
        End Sub

    End Class
End Namespace
