' Builds an intermediate Z = Information(1) − i/(ω·Information(0)), with ω = 2πf, and returns
' 1/(iωZ). It makes no null or count check, so a short array fails when indexed.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromCpRp
    Inherits ImpedanceCalculator

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' A zero frequency or a zero first value makes this Double division give infinity.
        Dim IMCapacitance = -1 / (2 * Math.PI * Frequency * Information(0))
        Dim IMResistance = Information(1)

        Dim Z = New quasaNia.telnoVan.ComplexNumbers.Complex(IMResistance, IMCapacitance)

        ' Example: f = 1/(2π) and Information = {1, 1} give Z = 1 − i, so the result is 1/(1 + i)
        ' = 0.5 − 0.5i.
        Return 1 / (quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne * 2 * Math.PI * Frequency * Z)
    End Function
    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates the Impedance from Zp' and Cp'"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromZpCp"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ZpReal", "CReal"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 8
        End Get
    End Property
End Class
End Namespace
