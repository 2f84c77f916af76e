Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
''' <summary>
''' Reads the impedance directly from its real part and negated imaginary part, with no inversion,
''' so the frequency argument is not used.
''' </summary>
Public Class clsFromNegativeZImag
    Inherits ImpedanceCalculator


    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance from Z' and -Z''"
        End Get
    End Property

    ''' <summary>
    ''' Zero inputs pass through unchanged: Z' = 0 and -Z'' = 0 give Z = 0, because nothing is
    ''' divided here, unlike in the admittance calculators.
    ''' </summary>
    Public Overrides Function GetImpedance(Frequency As Double, Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Exactly two values are required: Z' then -Z''.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        ' The column holds -Z'', so negating restores Z''; e.g. Z' = 100, -Z'' = 50 give Z = 100 -
        ' 50i.
        Return New quasaNia.telnoVan.ComplexNumbers.Complex(Information(0), -Information(1))
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return "FromNegZImag"
        End Get
    End Property

    ''' <summary>
    ''' Two names fix the array length GetImpedance checks, with ZReal first and NegZImag second,
    ''' matching Information(0) and Information(1).
    ''' </summary>
    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ZReal", "NegZImag"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 7
        End Get
    End Property
End Class
End Namespace
