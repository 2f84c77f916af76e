' Kinds of resource a comment may point to, plus Undefined.
Namespace EquivalentCircuitv2.ModelLibrary
Public Enum CommentResourceType
    DOI
    Link
    Undefined
End Enum
End Namespace
