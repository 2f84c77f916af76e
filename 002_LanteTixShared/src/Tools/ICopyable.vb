' Declares GetCopy, which returns a T; how deep the copy goes is left to each implementer.
Namespace Tools
Public Interface ICopyable(Of T)
    Function GetCopy() As T
End Interface
End Namespace
