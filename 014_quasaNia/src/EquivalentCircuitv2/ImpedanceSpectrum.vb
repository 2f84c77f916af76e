' Holds one impedance spectrum as plain properties: a circuit string with parameter values, arrays
' of frequency and real and imaginary impedance, source details and named secondary values.
Namespace EquivalentCircuitv2
Public Class ImpedanceSpectrum
    Public Property Circuit As String
    Public Property ParameterValues As Double()
    Public Property Datasource As String
    Public Property Frequencies As Double()
    Public Property ZReal As Double()
    Public Property ZImag As Double()

    Public Property SourceFilename As String

    Public Property IsEpsOnlySpectrum As Boolean

    Public Property SecondaryParameters As Dictionary(Of String, Double)
End Class
End Namespace
