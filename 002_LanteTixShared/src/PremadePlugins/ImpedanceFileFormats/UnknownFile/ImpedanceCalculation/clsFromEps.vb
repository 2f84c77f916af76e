' Converts permittivity ε' + iε'' into impedance. It first scales ε by eps0·Area/Thickness into a
' capacitance C, then takes Z = 1/(iωC) with ω = 2πf. NeedsCellConstant returns True because the
' result depends on Area and Thickness.
Imports quasaNia.telnoVan.NaturalConstants

Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromEps
    Inherits ImpedanceCalculator

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"EpsReal", "EpsImag"}
        End Get
    End Property


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates the impedance from the permittivity, if the cell constant is given"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ZFromEps"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 10
        End Get
    End Property

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' No count check is made, so fewer than two values fail when indexed.
        Dim fct = eps0 * Area / Thickness
        Dim RealE = Information(0) * fct
        Dim ImagE = Information(1) * fct

        ' Example: ε = 2 + 0i with fct = 1 and f = 1/(2π) gives C = 2 and Z = 1/(2i) = −0.5i.
        Return 1 / (New quasaNia.telnoVan.ComplexNumbers.Complex(0, 2 * Frequency * Math.PI) * New quasaNia.telnoVan.ComplexNumbers.Complex(RealE, ImagE))
    End Function
    Public Overrides ReadOnly Property NeedsCellConstant As Boolean
        Get
            Return True
        End Get
    End Property
End Class
End Namespace
