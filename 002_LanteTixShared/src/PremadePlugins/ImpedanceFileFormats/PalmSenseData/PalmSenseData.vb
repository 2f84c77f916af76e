' Property-only classes that describe PalmSense data, in which each Value has a Unit and a list of
' Datavalue entries.
Namespace PremadePlugins.ImpedanceFileFormats.PalmSenseData
Public Class Unit
    Property type As String
    Property s As String
    Property q As String
    Property a As String
End Class

Public Class Datavalue
    Property v As Double
    Property c As Integer
    Property s As Integer
    Property t As String
End Class

Public Class Value
    Property type As String
    Property arraytype As Integer
    Property description As String
    Property unit As Unit
    Property datavalues As List(Of Datavalue)
    Property datavaluetype As String

End Class
End Namespace
