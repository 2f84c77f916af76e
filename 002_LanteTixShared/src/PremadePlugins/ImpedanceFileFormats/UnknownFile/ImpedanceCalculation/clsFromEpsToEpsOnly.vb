' Uses the same permittivity-to-impedance formula as the cell-constant variant, Z = 1/(iωε) with ω
' = 2πf, but leaves ε unscaled, so NeedsCellConstant is False. ResultsInEpsOnlySpectrum returns
' True, which marks the imported spectrum as eps-only.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromEpsToEpsOnly
    Inherits ImpedanceCalculator

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"EpsReal", "EpsImag"}
        End Get
    End Property


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates the impedance from the permittivity, if the cell constant is NOT given, marks imported spectrum as eps-only"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ZFromEpsToEpsOnly"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 11
        End Get
    End Property

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' No count check is made, so fewer than two values fail when indexed.
        Dim RealE = Information(0)
        Dim ImagE = Information(1)

        ' Example: ε = 0 − 1i and f = 1/(2π) give iωε = i·(−i) = 1, so Z = 1 + 0i.
        Return 1 / (New quasaNia.telnoVan.ComplexNumbers.Complex(0, 2 * Frequency * Math.PI) * New quasaNia.telnoVan.ComplexNumbers.Complex(RealE, ImagE))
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
