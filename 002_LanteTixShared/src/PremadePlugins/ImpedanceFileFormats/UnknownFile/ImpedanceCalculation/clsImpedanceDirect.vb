' Takes impedance directly from two columns, ZReal and ZImag, used as the real and imaginary
' parts. Frequency is ignored, and no conversion is applied.
Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsImpedanceDirect
    Inherits ImpedanceCalculator

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        ' Exactly two values are required, matching RequiredInformation; a null array or any other
        ' count throws. For example, {100, −20} gives 100 − 20i.
        If Information Is Nothing OrElse Information.Count <> RequiredInformation.Count Then Throw New Exception("Invalid data for conversion")
        Return New quasaNia.telnoVan.ComplexNumbers.Complex(Information(0), Information(1))
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance directly from Z' and Z''"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ImpedanceDirect"
        End Get
    End Property

    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"ZReal", "ZImag"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 0
        End Get
    End Property
End Class
End Namespace
