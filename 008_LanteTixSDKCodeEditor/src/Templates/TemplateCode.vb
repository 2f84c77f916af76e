' Immutable result of template generation: final class name, language, source code and the
' assembly references to compile it with.
Imports LanteTix_Shared.PluginCode

Namespace Templates
Public Class TemplateCode

    Sub New(className As String, language As eLanguage, code As String, references As IReadOnlyCollection(Of String))

        _ClassName = className
        _Language = language
        _Code = code
        ' The references collection is stored as passed, not copied.
        _References = references

    End Sub

    Public ReadOnly Property ClassName As String
    Public ReadOnly Property Language As eLanguage
    Public ReadOnly Property Code As String
    Public ReadOnly Property References As IReadOnlyCollection(Of String)

End Class
End Namespace
