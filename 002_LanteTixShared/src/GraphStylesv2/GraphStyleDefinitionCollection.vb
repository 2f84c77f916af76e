' A list type that holds graph style definitions and adds no members of its own.
Namespace GraphStylesv2
Public Class GraphStyleDefinitionCollection
    Inherits System.Collections.ObjectModel.Collection(Of GraphStyleDefinition)

End Class
End Namespace
