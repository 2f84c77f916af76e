' Reads impedance from one text column that holds a complex number. CheckColumnOK tests the text
' against the pattern in rx, GetInformationFromColumn splits a match into real and imaginary
' Doubles, and GetImpedance turns those two values into the result.
Imports System.Text.RegularExpressions

Namespace PremadePlugins.ImpedanceFileFormats.UnknownFile.ImpedanceCalculation
Public Class clsImpedanceComplex
    Inherits ImpedanceCalculator

    Public Overrides Function GetImpedance(ByVal Frequency As Double, ByVal Information() As Double) As quasaNia.telnoVan.ComplexNumbers.Complex
        If Information Is Nothing OrElse Information.Count <> RequiredInformationCount Then Throw New Exception("Invalid data for conversion")
        Return New quasaNia.telnoVan.ComplexNumbers.Complex(Information(0), Information(1))
    End Function

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Gets the impedance directly from Zcomplex"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "ImpedanceComplex"
        End Get
    End Property

    ''' <summary>
    ''' Only one column name is listed, yet RequiredInformationCount is 2, because that single
    ''' column yields two numbers.
    ''' </summary>
    Public Overrides ReadOnly Property RequiredInformation As String()
        Get
            Return New String() {"Zcomplex"}
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 5
        End Get
    End Property

    ''' <summary>
    ''' A match needs a real part followed by a signed imaginary part, with i placed either after or
    ''' before the digits; a lone "4i" or "3" does not match.
    ''' </summary>
    Dim rx As String = "(-?\d+(?:\.\d+)?(?:E(?:\+|-)?\d+)?)(?:((?:\+|-)\d+(?:\.\d+)?(?:E(?:\+|-)?\d+)?)i|((?:\+|-)i\d+(?:\.\d+)?(?:E(?:\+|-)?\d+)?))"
    Public Overrides Function CheckColumnOK(Value As String) As Boolean
        ' This test is case-sensitive and unanchored, so "3+2e1i" fails while "Z=3+4i" passes.
        Return Regex.IsMatch(Value, rx)
    End Function

    Public Overrides Function GetInformationFromColumn(ByVal Value As String) As List(Of Double)
        Dim m = Regex.Match(Value, rx, RegexOptions.IgnoreCase)
        ' e.g. "3.5-2E-1i" gives group 1 "3.5" and group 2 "-2E-1"; "3+i4" gives group 3 "+i4".
        Dim Real = m.Groups(1).Value
        ' Replace strips only a lowercase i, which turns group 3 "+i4" into "+4".
        Dim Imag = If(m.Groups(2).Success, m.Groups(2).Value, m.Groups(3).Value).Replace("i", "")
        Return {quasaNia.GeneralTools.modGeneralTools.GetNumericValue(Real), quasaNia.GeneralTools.modGeneralTools.GetNumericValue(Imag)}.ToList
    End Function

    Public Overrides ReadOnly Property RequiredInformationCount As Integer
        Get
            Return 2
        End Get
    End Property
End Class
End Namespace
