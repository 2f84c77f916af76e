' Declares the GraphObjectContextMenu class, which has no members, fields or behavior.
Namespace GraphObjects
Public Class GraphObjectContextMenu


End Class
End Namespace
