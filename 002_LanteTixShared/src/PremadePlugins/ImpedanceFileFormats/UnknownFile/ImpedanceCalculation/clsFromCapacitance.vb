' Converts a complex capacitance C' + iC'' at frequency f into impedance Z = 1/(iωC), with ω =
' 2πf. Two values are needed, in the order CReal, CImag.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromCapacitance
    Inherits ImpedanceCalculator

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance from f, C' and C''"
        End Get
    End Property

    Public Overrides Function GetImpedance(Frequency As Double, Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' The array must hold exactly as many values as RequiredInformation lists, which is two;
        ' otherwise the call throws.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        ' Example: f = 1/(2π) gives ω = 1, and C = 1 + 0i then gives Z = 1/i = −i.
        Return 1 / (New quasaNia.telnoVan.ComplexNumbers.Complex(0, 2 * Frequency * Math.PI) * New quasaNia.telnoVan.ComplexNumbers.Complex(Information(0), Information(1)))
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "CapacitanceDirect"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"CReal", "CImag"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 9
        End Get
    End Property
End Class
End Namespace
