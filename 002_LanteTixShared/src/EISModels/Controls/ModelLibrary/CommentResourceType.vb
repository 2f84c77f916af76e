' Three resource kinds; DOI is value 0, so it, not Undefined, is the default.
Namespace EISModels.Controls.ModelLibrary
Public Enum CommentResourceType
    DOI
    Link
    Undefined
End Enum
End Namespace
