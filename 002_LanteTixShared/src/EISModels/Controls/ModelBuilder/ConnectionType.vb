' Two connection kinds; Series, the default value 0, is only bracket-escaped, not renamed.
Namespace EISModels.Controls.ModelBuilder
Public Enum ConnectionType
    [Series]
    Parallel
End Enum
End Namespace
