' Declares InitializeFrom and ApplyTo, which move data between an editor and an object of type T.
Namespace LanteTixUI
Public Interface IEditorControl(Of T)
    Sub InitializeFrom(ByVal obj As T)
    Sub ApplyTo(ByVal obj As T)

End Interface
End Namespace
