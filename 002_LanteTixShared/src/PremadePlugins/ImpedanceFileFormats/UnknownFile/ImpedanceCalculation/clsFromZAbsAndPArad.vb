' Does the same polar-to-rectangular conversion as the degree variant, but takes the phase as
' radians without conversion. Frequency is ignored.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsFromZAbsAndPArad
    Inherits ImpedanceCalculator

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance from |Z| and Phase Angle in Radians"
        End Get
    End Property

    Public Overrides Function GetImpedance(Frequency As Double, Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Exactly two values are required, |Z| first and then the phase; a null array or any other
        ' count throws.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        Dim PA = Information(1)
        ' Example: |Z| = 1 and a phase of π give about −1 + 0i; a value of 180 here is read as 180
        ' radians.
        Dim X = Math.Cos(PA) * Information(0)
        Dim Y = Math.Sin(PA) * Information(0)
        Return New quasaNia.telnoVan.ComplexNumbers.Complex(X, Y)
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromZabsAndPARadians"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ZAbs", "PARad"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 5
        End Get
    End Property
End Class
End Namespace
