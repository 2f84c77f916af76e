Namespace EquivalentCircuitv2
''' <summary>
''' Inductor with a variable exponent: Z = L·(iω)^alpha. At alpha = 1 this is an ideal inductor, Z =
''' iωL.
''' </summary>
Public Class NonIdealInductor
    Inherits CircuitElement

    ''' <summary>
    ''' Same value as UniqueID below. Keep both in step.
    ''' </summary>
    Public Const UniqueIDField As Integer = 1121526874

    ''' <summary>
    ''' The sort index is used to property order the elements according by their type.
    ''' </summary>
    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 9
        End Get
    End Property

    ''' <summary>
    ''' Defines a unique ID used to identify this type of element. This value is user defined,
    ''' but may be in the range from 112521474 to 2147483647
    ''' </summary>
    Public Overrides ReadOnly Property UniqueID As Long
        Get
            Return UniqueIDField
        End Get
    End Property

    ''' <summary>
    ''' Gets a boolean value, whether this CircuitElement is a UserDefinedElement.
    ''' Returns False for every core element.
    ''' </summary>
    Public Overrides ReadOnly Property IsUserElement As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Gets a short string description of this element
    ''' </summary>
    Public Overrides ReadOnly Property ElementDescription As String
        Get
            Return "A non-ideal inductor, formulated with an alpha value that changes the inductive slope."
        End Get
    End Property

    ''' <summary>
    ''' Gets a short string representation of the element's formula
    ''' </summary>
    Public Overrides ReadOnly Property ElementFormula As String
        Get
            Return "Z = L * (i*w)^a"
        End Get
    End Property

    ''' <summary>
    ''' Gets a short string representation of the element's defining variable
    ''' </summary>
    Public Overrides ReadOnly Property DefinedVariable As String
        Get
            Return "Z"
        End Get
    End Property

    ''' <summary>
    ''' Gets the short description (abbreviation) of this element
    ''' </summary>
    Public Overrides ReadOnly Property Abbreviation As String
        Get
            Return "In#"
        End Get
    End Property

    ''' <summary>
    ''' Gets the long name of this element
    ''' </summary>
    ''' <value>String representing the element's long name</value>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Non-ideal Inductor"
        End Get
    End Property

    ''' <summary>
    ''' Gets the number of parameters used for this element
    ''' </summary>
    Public Overrides ReadOnly Property ParameterCount() As Integer
        Get
            Return 2
        End Get
    End Property

    ''' <summary>
    ''' Gets a string() containing the parameters' names.
    ''' </summary>
    Public Overrides ReadOnly Property StandardParameterNames() As String()
        Get
            Return {"In# L", "In# alpha"}
        End Get
    End Property

    ''' <summary>
    ''' Index 0 limits L and index 1 limits alpha, the same order as StandardParameterNames.
    ''' </summary>
    Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
        Get
            Return {0.000000000000001, 0.15}
        End Get
    End Property

    Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
        Get
            Return {1000000000000000, 1}
        End Get
    End Property
    Public Overrides ReadOnly Property StandardParameterValues As Double()
        Get
            Return {0.00001, 1}
        End Get
    End Property
    ''' <summary>
    ''' Calculates the impedance of this element using the given parameters at the supplied frequency
    ''' </summary>
    ''' <param name="Frequency">The frequency for which the impedance should be calculated</param>
    ''' <param name="Parameters">The parameters used for this calculation</param>
    ''' <param name="pIndex">The index in the array of parameters after which the parameters for
    ''' this element are stored</param>
    ''' <returns>Complex number representing the impedance at the given frequency</returns>
    Public Overrides Function Impedance(ByVal Frequency As Double,
                                        ByVal Parameters() As Double,
                                        ByVal pIndex As Integer) As quasaNia.telnoVan.ComplexNumbers.Complex

        ' Example: 1000 Hz gives Omega = 2π·1000 ≈ 6283 rad/s.
        Dim Omega As Double = 2.0# * Math.PI * Frequency
        Dim L As Double = Parameters(pIndex)
        Dim alpha As Double = Parameters(pIndex + 1)

        Dim DenomeExponential As quasaNia.telnoVan.ComplexNumbers.Complex
        ' (iω)^alpha = ω^alpha · e^(iπ·alpha/2). The phase grows from 0° toward 90° as alpha goes
        ' to 1.
        DenomeExponential = quasaNia.telnoVan.ComplexNumbers.Complex.Pow(New telnoVan.ComplexNumbers.Complex(0, Omega), alpha)
        Return L * DenomeExponential
    End Function

    Public Overrides Function InverseImpedance(ByVal Frequency As Double,
                                               ByVal Parameters() As Double,
                                               ByVal pIndex As Integer) As quasaNia.telnoVan.ComplexNumbers.Complex

        Dim Omega As Double = 2.0# * Math.PI * Frequency
        Dim L As Double = Parameters(pIndex)
        Dim alpha As Double = Parameters(pIndex + 1)

        Dim DenomeExponential As quasaNia.telnoVan.ComplexNumbers.Complex
        DenomeExponential = quasaNia.telnoVan.ComplexNumbers.Complex.Pow(New telnoVan.ComplexNumbers.Complex(0, Omega), -alpha)
        ' 1/Z computed directly as ω^-alpha / L. L must be nonzero, which the positive lower
        ' limits ensure during fitting.
        Return (1.0# / L) * DenomeExponential
    End Function

    ''' <summary>
    ''' Copies the arrays element by element into the new instance's own arrays, so the clone does
    ''' not share them with this one.
    ''' </summary>
    Public Overrides Function Clone() As Object
        Dim newNonIdealInductor As New NonIdealInductor()

        Me.ParameterNames.CopyTo(newNonIdealInductor.ParameterNames, 0)
        Me.ParameterValues.CopyTo(newNonIdealInductor.ParameterValues, 0)
        Me.LowerLimits.CopyTo(newNonIdealInductor.LowerLimits, 0)
        Me.UpperLimits.CopyTo(newNonIdealInductor.UpperLimits, 0)

        Return newNonIdealInductor

    End Function

    ''' <summary>
    ''' Returns R(0) = lower limits and R(1) = upper limits, each as {L, alpha}, derived from the
    ''' measured spectrum.
    ''' </summary>
    Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
        Dim R As Double()() = New Double(1)() {}
        ' Only a spectrum with some positive imaginary part gives inductive data. Otherwise the
        ' broad defaults below apply.
        If Spectrum.ZImag.Max > 0 Then
            'Calculate the tightlimits for an inductance
            'Get the 5 last imaginary values of the Spectrum and calculate a regression
            Dim BestamImag, BestamReal, BestFreq As New List(Of Double)
            ' Walks back from the last point over at most five points and stops at the first
            ' non-positive imaginary value, so only the trailing positive run is used.
            For ccount = Spectrum.ZImag.Count - 1 To Math.Max(0, Spectrum.ZImag.Count - 1 - 4) Step -1
                If Spectrum.ZImag(ccount) <= 0 Then Exit For
                BestamReal.Add(Spectrum.ZReal(ccount))
                BestamImag.Add(Spectrum.ZImag(ccount))
                BestFreq.Add(Spectrum.Frequencies(ccount))
            Next
            ' The last point is not positive, so nothing can be estimated.
            If BestamImag.Count = 0 Then
                'No positive imaginary impedance values
                R(0) = {0.000000000000001, 0.3}
                R(1) = {10000, 1}
                Return R
            End If

            'Calculate initial L
            Dim L As Double = 0
            ' Adds Z''/ω for every collected point. Example: Z'' = 6.283 Ω at 1000 Hz adds 0.001
            ' H. The total then goes into the limits after dividing by the number of points.
            For ccount = 0 To BestamImag.Count - 1
                L += BestamImag(ccount) / (2 * Math.PI * BestFreq(ccount))
            Next

            ' Slope of Z'' against Z'. A NaN result falls back to a wide L band and alpha between
            ' 0.8 and 1.
            Dim slope As Double = quasaNia.telnoVan.Fitting.LinearRegression.GetRegression(BestamReal, BestamImag).Item1
            If Double.IsNaN(slope) Then
                R(0) = {L / BestamImag.Count / 1000, 0.8}
                R(1) = {L / BestamImag.Count * 1000, 1}
            Else
                ' Converts the slope angle to a fraction of 90°. Example: slope 1 → 45° → alpha
                ' 0.5. A nearly vertical line gives alpha near 1.
                Dim alpha As Double = (Math.Atan(slope) / Math.PI * 180.0#) / 90
                Dim mult As Integer = 1
                ' A lower alpha means a less ideal inductor, so the L band is widened.
                If alpha > 0.9 Then
                    mult = 1
                ElseIf alpha > 0.7 Then
                    mult = 10
                ElseIf alpha > 0.5 Then
                    mult = 100
                Else
                    mult = 1000
                End If

                ' mult 1 → ×1000 both ways. 10 → /100 and ×10000. 100 or 1000 → /10 and ×100000.
                ' The caps keep the band within these bounds.
                Dim lowerMult As Double = Math.Max(10, 1000 / mult)
                Dim upperMult As Double = Math.Min(100000, 1000 * mult)

                ' Alpha band is the estimate ±0.3, clipped to [0.3, 1]. Example: 0.95 → [0.65, 1].
                R(0) = {L / BestamImag.Count / lowerMult, Math.Max(0.3, alpha - 0.3)}
                R(1) = {L / BestamImag.Count * upperMult, Math.Min(1, alpha + 0.3)}
            End If
        Else
            R(0) = {0.000000000000001, 0.3}
            R(1) = {10000, 1}
        End If

        Return R
    End Function

End Class
End Namespace
