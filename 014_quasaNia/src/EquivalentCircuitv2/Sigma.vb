' Implements a two-parameter conductivity element whose capacitance is defined as
' Sigma/(i*w)^alpha, reading Sigma at pIndex and alpha at pIndex+1. Impedance returns the matching
' impedance (i*w)^(alpha-1)/Sigma, and InverseImpedance returns its reciprocal. GetTightLimits
' bounds Sigma around the reciprocal of the largest measured real impedance.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2

    ''' <summary>
    ''' The impedance and capacitance of a non-ideal conductivity term
    ''' </summary>
    ''' <remarks>Definition for capacitance C=Sigma/(i*omega)^alpha</remarks>
    Public Class Sigma : Inherits CircuitElement
        Public Const UniqueIDField As Long = 861684085

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 13
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription As String
            Get
                Return "A non-ideal conductivity term for dielectric spectroscopy"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula As String
            Get
                Return "C(w)=Sigma/(i*w)^alpha"
            End Get
        End Property
        Public Overrides ReadOnly Property DefinedVariable As String
            Get
                Return "C"
            End Get
        End Property
        Public Overrides ReadOnly Property Abbreviation As String
            Get
                Return "Sig"
            End Get
        End Property
        Public Overrides ReadOnly Property Name As String
            Get
                Return "Sigma"
            End Get
        End Property
        Public Overrides ReadOnly Property ParameterCount As Integer
            Get
                Return 2
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterNames As String()
            Get
                Return {"Sigma", "alpha"}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterValues As Double()
            Get
                ' Defaults are Sigma = 1e-10 and alpha = 0.9. The standard limits keep Sigma
                ' strictly positive up to 1000 and alpha within 0.1..1.0.
                Return {0.0000000001, 0.9}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
            Get
                Return {0.00000000000000000001, 0.1}
            End Get
        End Property
        Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
            Get
                Return {1000, 1.0}
            End Get
        End Property

        ''' <summary>
        ''' Z = 1/(i*w*C) with C = Sigma/(i*w)^alpha simplifies to (i*w)^(alpha-1)/Sigma. With alpha
        ''' = 1 the exponent is 0 and Z = 1/Sigma, a pure resistance. With the defaults at w = 1
        ''' rad/s, i^(-0.1) has magnitude 1 and phase -9 degrees, so Z ≈ 1e10 ohm at -9 degrees.
        ''' </summary>
        Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
            Dim omega As Double = 2.0 * Math.PI * Frequency        'us
            Dim jw As Complex = New Complex(0, omega)               'jw - a complex value that can be used on formulas
            Return jw ^ (Params(pIndex + 1) - 1) / Params(pIndex + 0)
        End Function

        Public Overrides Function InverseImpedance(Frequency As Double,
                                                   Params() As Double,
                                                   pIndex As Integer) As Complex
            Dim omega As Double = 2.0 * Math.PI * Frequency        'us
            Dim jw As Complex = New Complex(0, omega)              'jw - a complex value that can be used on formulas
            ' This is the exact reciprocal of Impedance, for example 1e-10 S at +9 degrees in the
            ' default case above.
            Return Params(pIndex + 0) / jw ^ (Params(pIndex + 1) - 1)
        End Function

        ''' <summary>
        ''' Constructs a Sigma, then fills its names, values and limits from this instance through
        ''' the base-class view.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewElement As CircuitElement
            Dim sC As New Sigma
            NewElement = sC
            Me.ParameterNames.CopyTo(NewElement.ParameterNames, 0)
            Me.ParameterValues.CopyTo(NewElement.ParameterValues, 0)
            Me.LowerLimits.CopyTo(NewElement.LowerLimits, 0)
            Me.UpperLimits.CopyTo(NewElement.UpperLimits, 0)

            Return NewElement
        End Function

        ''' <summary>
        ''' At alpha = 1, Sigma acts as the conductance 1/Z, so its bounds span four decades either
        ''' side of 1/max(ZReal); a maximum of 1e6 ohm gives 1e-10..1e-2. Alpha is bounded to
        ''' 0.3..1.0, which is narrower than its standard 0.1 floor. A zero maximum makes the Double
        ''' division yield infinity.
        ''' </summary>
        Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
            Dim InvMaxZreal As Double = 1.0 / Spectrum.ZReal.Max

            Dim TightLow() As Double = {InvMaxZreal / 10000, 0.3}
            Dim TightHigh() As Double = {InvMaxZreal * 10000, 1.0}

            Return {TightLow, TightHigh}
        End Function
    End Class

End Namespace
