' Treats the two values as R and L and returns R·iL/(R + iL) = (RL² + iR²L)/(R² + L²), the
' equivalent of R in parallel with reactance L. Frequency is ignored, and no count check is made.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromZp
    Inherits ImpedanceCalculator
    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates the impedance from Zp' and Zp''"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromZpRealZpImag"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ZpReal", "ZpImag"}
        End Get
    End Property


    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 11
        End Get
    End Property

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        Dim R = Information(0)
        Dim L = Information(1)
        ' Example: R = L = 1 gives a denominator of 2 and a result of 0.5 + 0.5i; R = L = 0 gives
        ' 0/0, which is NaN.
        Dim Denominator = R * R + L * L
        Dim Rp = R * L * L / Denominator
        Dim Lp = R * R * L / Denominator

        Return New quasaNia.telnoVan.ComplexNumbers.Complex(Rp, Lp)
    End Function


End Class
End Namespace
