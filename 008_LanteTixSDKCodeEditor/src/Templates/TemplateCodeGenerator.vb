' Produces plugin source from a template by renaming its class and filling in the name and
' description placeholders.
Imports System.Text.RegularExpressions
Imports LanteTix_Shared.PluginCode

Namespace Templates
Public Class TemplateCodeGenerator

    ''' <summary>
    ''' Matches a whole line such as "public class CodeEditorClass_Foo_cs"; group 2 is the full
    ''' class name that gets replaced.
    ''' </summary>
    Private ReadOnly classNameRegEx As New Regex("^\s*(public class|Public Class) (CodeEditorClass_([A-Za-z0-9_]+)_(cs|vb))\s*$", RegexOptions.Multiline)

    ''' <summary>
    ''' Keeps letters and digits, turns spaces into underscores and drops the rest, so "My Plugin-1"
    ''' becomes "My_Plugin1".
    ''' </summary>
    Public Function CleanClassName(className As String) As String
        Dim result As New Text.StringBuilder()
        For pos = 0 To className.Length - 1
            Dim c = className(pos)
            If Char.IsLetterOrDigit(c) Then
                result.Append(c)
            ElseIf c = " "c Then
                result.Append("_")
            End If
        Next
        Return result.ToString()
    End Function

    Public Function GetCode(template As TemplateDescription, language As eLanguage, className As String, pluginName As String, pluginDescription As String) As String

        Dim code = If(language = eLanguage.VB, template.VBCode, template.CSCode)

        Dim match = classNameRegEx.Match(code)
        ' Only the first matching class line is renamed, and an empty class name leaves the
        ' template's own name in place.
        If (match.Success AndAlso match.Groups(2).Success AndAlso className.Length > 0) Then
            Dim a = code.Substring(0, match.Groups(2).Index)
            Dim b = code.Substring(match.Groups(2).Index + match.Groups(2).Length)
            code = a + className + b
        End If

        ' Both sit inside string literals, so they are escaped for the language.
        code = code.Replace("<PLUGINNAME>", EscapeLiteral(pluginName, language))
        code = code.Replace("<PLUGINDESCRIPTION>", EscapeLiteral(pluginDescription, language))

        Return code
    End Function

    ''' <summary>
    ''' C# escapes backslashes before quotes so the backslashes added for quotes are not doubled
    ''' again: a"b becomes a\"b, while VB gives a""b.
    ''' </summary>
    Private Function EscapeLiteral(text As String, language As eLanguage) As String
        If language = eLanguage.VB Then Return text.Replace("""", """""")
        Return text.Replace("\", "\\").Replace("""", "\""")
    End Function

End Class
End Namespace
