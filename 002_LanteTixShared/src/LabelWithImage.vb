''' <summary>
''' Empty class; as written it declares no members of its own.
''' </summary>
Public Class LabelWithImage

End Class
