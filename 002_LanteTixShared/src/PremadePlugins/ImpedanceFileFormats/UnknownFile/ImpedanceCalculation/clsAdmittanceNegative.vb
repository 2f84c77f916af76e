Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
''' <summary>
''' Builds the impedance from an admittance whose imaginary column is stored with its sign flipped,
''' then inverts it; the frequency argument is not used.
''' </summary>
Public Class clsAdmittanceNegative
    Inherits ImpedanceCalculator


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance from Y' and -Y''"
        End Get
    End Property

    ''' <summary>
    ''' Differs from clsAdmittanceDirect only by negating the second value before inverting, so a
    ''' file storing -Y'' yields the same Z that clsAdmittanceDirect gives for Y''.
    ''' </summary>
    Public Overrides Function GetImpedance(Frequency As Double, Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Requires exactly two values, in RequiredInformation order: Y' then -Y''.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        ' Negating restores Y''; e.g. Y' = 0.5, -Y'' = 0.5 gives Y = 0.5 - 0.5i and Z = 1 + 1i.
        Return 1 / New quasaNia.telnoVan.ComplexNumbers.Complex(Information(0), -Information(1))
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "NegativeAdmittance"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            ' NegYImag marks that the second column carries -Y'' rather than Y''.
            Return New String() {"YReal", "NegYImag"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 10
        End Get
    End Property
End Class
End Namespace
