' Event data naming an element to add and its connection type.
Imports LanteTix.MathNG.EISModels

Namespace EISModels.Controls.ModelBuilder
Public Class AddElementRequestedEventArgs
    Inherits EventArgs
    Public Property Element As String
    Public Property Connection As ConnectionType
End Class
End Namespace
