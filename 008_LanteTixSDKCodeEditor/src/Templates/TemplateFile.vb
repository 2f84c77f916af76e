' Parses one template source file: a commented header between <SDKTEMPLATE> markers, then the code
' itself. Parse splits the text into header and code, reads the header's tag lines into name,
' description, language and references, and builds a TemplateFile. Malformed input raises
' FormatException rather than returning Nothing.
Imports System.Text.RegularExpressions
Imports LanteTix_Shared.PluginCode

Namespace Templates
Public Class TemplateFile

    Public Sub New(name As String, description As String, code As String, type As eLanguage, references As IList(Of String))
        _Name = name
        _Description = description
        _Code = code
        _Type = type
        _References = New List(Of String)(references)
    End Sub

    Public ReadOnly Property Name As String
    Public ReadOnly Property Description As String
    Public ReadOnly Property Code As String
    Public ReadOnly Property Type As eLanguage
    Public ReadOnly Property References As IReadOnlyCollection(Of String)

    Public Shared Function Parse(input As String) As TemplateFile

        ' Both markers must sit on a comment line (' or //, optional space) ending in a line
        ' break; with Singleline the greedy header group runs to the last closing marker, and
        ' everything after it becomes the code.
        Dim startRegex As New Regex("(?>'|\/\/) ?<SDKTEMPLATE>(?>\r\n|\r|\n)(.*)(?>'|\/\/) ?</SDKTEMPLATE>(?>\r\n|\r|\n)(.*)", RegexOptions.Singleline)
        Dim match = startRegex.Match(input)

        If Not match.Success OrElse
            Not match.Groups(1).Success OrElse
            Not match.Groups(2).Success Then

            Throw New FormatException("Input does not match the expected template")

        End If

        Dim header = match.Groups(1).Value
        Dim code = match.Groups(2).Value

        ' Header lines must look like "' <Tag>content</Tag>" with exactly one space after the
        ' comment marker; other lines are ignored.
        Dim headerRegex As New Regex("^\s*(?>'|\/\/) <([A-Za-z0-9]+)>(.+)<\/([A-Za-z0-9]+)>\s*$", RegexOptions.Multiline)
        Dim headerItems = headerRegex.Matches(header)

        Dim name As String = Nothing
        Dim description As String = Nothing
        Dim lang As eLanguage? = Nothing
        Dim references As New List(Of String)

        For Each hMatch As Match In headerItems

            ' Opening and closing tag names must match, so "<Name>x</Type>" is skipped.
            If hMatch.Groups(1).Success AndAlso
                hMatch.Groups(2).Success AndAlso
                hMatch.Groups(3).Success AndAlso
                hMatch.Groups(1).Value = hMatch.Groups(3).Value Then

                Dim tag = hMatch.Groups(1).Value
                Dim tagContent = hMatch.Groups(2).Value

                ' Tag names are case-sensitive and unknown tags are ignored; a repeated Name keeps
                ' the last value, while each Reference line adds one entry.
                Select Case tag
                    Case "Name"
                        name = tagContent
                    Case "Description"
                        description = tagContent
                    Case "Type"
                        ' Values other than VB or CS leave the language unset, which fails below.
                        Select Case tagContent
                            Case "VB"
                                lang = eLanguage.VB
                            Case "CS"
                                lang = eLanguage.CS
                        End Select
                    Case "Reference"
                        references.Add(tagContent)
                End Select

            End If

        Next

        If name Is Nothing Then Throw New FormatException("Header lacks Name tag.")
        If lang Is Nothing Then Throw New FormatException("Type not specified (CS or VB).")

        Return New TemplateFile(name, description, code, lang.Value, references)

    End Function

End Class
End Namespace
