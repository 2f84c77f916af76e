' Bundles the three plugin groups (known unchanged, new and changed) into one object that is
' handed to the review display.
Namespace PluginValidation
Public Class PluginListTrifecta
    Property Known As List(Of KnownPlugin)
    Property Unknown As List(Of KnownPlugin)
    Property Changed As List(Of KnownPlugin)

    Public Sub New(Known As List(Of KnownPlugin), Unknown As List(Of KnownPlugin), Changed As List(Of KnownPlugin))
        Me.Known = Known
        Me.Unknown = Unknown
        Me.Changed = Changed
    End Sub
End Class
End Namespace
