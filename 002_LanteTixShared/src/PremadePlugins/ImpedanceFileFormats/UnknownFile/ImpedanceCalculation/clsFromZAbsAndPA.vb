' Builds impedance from the magnitude |Z| and a phase in degrees. The phase is converted to
' radians φ, then X = |Z|cos φ and Y = |Z|sin φ. Frequency is ignored.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromZAbsAndPA
    Inherits ImpedanceCalculator


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance from |Z| and Phase Angle in Degrees"
        End Get
    End Property

    Public Overrides Function GetImpedance(Frequency As Double, Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Exactly two values are required, |Z| first and then the phase; a null array or any other
        ' count throws.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        ' Example: |Z| = 2 and 90° give φ = π/2, so the result is about 0 + 2i, where the real
        ' part is only a tiny rounding residue.
        Dim PA = Information(1) / 180 * Math.PI
        Dim X = Math.Cos(PA) * Information(0)
        Dim Y = Math.Sin(PA) * Information(0)
        Return New quasaNia.telnoVan.ComplexNumbers.Complex(X, Y)
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromZabsAndPADegree"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ZAbs", "PADegree"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 6
        End Get
    End Property
End Class
End Namespace
