' Lets an object carry a settable group name as text.
Namespace GeneralTools
Public Interface IGroup
    Property Group As String
End Interface
End Namespace
