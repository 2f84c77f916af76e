' Converts an electric modulus M' + iM'' into impedance. It inverts M to a permittivity ε = 1/M,
' then takes Z = 1/(iωε), which reduces to M/(iω) with ω = 2πf. No cell constant is used, and
' ResultsInEpsOnlySpectrum returns True.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromModulusToEpsOnly
    Inherits ImpedanceCalculator

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ModReal", "ModImag"}
        End Get
    End Property


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates the impedance from the modulus, if the cell constant is NOT given, marks imported spectrum as eps-only"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ZFromModulusToEpsOnly"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 12
        End Get
    End Property

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' No count check is made, so fewer than two values fail when indexed.
        Dim RealM = Information(0)
        Dim ImagM = Information(1)
        Dim M As New quasaNia.telnoVan.ComplexNumbers.Complex(RealM, ImagM)
        Dim Eps = 1 / M

        ' Example: M = 1 + 1i and f = 1/(2π) give Z = (1 + i)/i = 1 − i.
        Return 1 / (New quasaNia.telnoVan.ComplexNumbers.Complex(0, 2 * Frequency * Math.PI) * Eps)
    End Function
    Public Overrides ReadOnly Property NeedsCellConstant As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property ResultsInEpsOnlySpectrum As Boolean
        Get
            Return True
        End Get
    End Property
End Class
End Namespace
