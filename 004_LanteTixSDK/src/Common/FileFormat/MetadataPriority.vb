Namespace Common.FileFormat
''' <summary>
''' Matters only when MetadataSingleList and MetadataList share an identifier. SingleBeforeLists is
''' 0 and so the default.
''' </summary>
Public Enum MetadataPriority As Integer

    ''' <summary>
    ''' If both, MetadataSingleList and MetadataList are configured with the same identifier MetadataSingleList takes priority.
    ''' </summary>
    SingleBeforeLists

    ''' <summary>
    ''' If both, MetadataSingleList and MetadataList are configured with the same identifier MetadataList takes priority.
    ''' </summary>
    ListsBeforeSingle

End Enum
End Namespace
