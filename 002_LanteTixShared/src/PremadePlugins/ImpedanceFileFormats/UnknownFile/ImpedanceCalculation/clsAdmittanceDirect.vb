Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
''' <summary>
''' Builds the impedance by inverting an admittance given as its real and imaginary parts; the
''' frequency argument is not used.
''' </summary>
Public Class clsAdmittanceDirect
    Inherits ImpedanceCalculator

    ''' <summary>
    ''' Information must follow the order RequiredInformation lists, since Information(0) becomes
    ''' the real part of Y and Information(1) its imaginary part.
    ''' </summary>
    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Exactly two values are required: Y' then Y''.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        ' Z = 1/Y; e.g. Y = 0.5 + 0.5i gives Z = 1 - 1i.
        Return 1 / New quasaNia.telnoVan.ComplexNumbers.Complex(Information(0), Information(1))
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance from Y' and Y''"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "AdmittanceDirect"
        End Get
    End Property

    ''' <summary>
    ''' Two names here mean the length check in GetImpedance accepts only arrays of exactly two
    ''' values.
    ''' </summary>
    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"YReal", "YImag"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 11
        End Get
    End Property
End Class
End Namespace
