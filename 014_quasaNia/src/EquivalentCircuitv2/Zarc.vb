' Defines the built-in Zarc element: a resistor in parallel with a constant phase element,
' described by resistance R, time constant tau and exponent alpha. It supplies fixed names,
' defaults and bounds for these three parameters. It evaluates Z = R/(1+(j·2πf·tau)^alpha) and its
' reciprocal from a shared parameter array read at an offset. It also derives fitting bounds from
' a spectrum's real-impedance range and the constant phase element's Q and alpha bounds.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2

    Public Class Zarc
        Inherits CircuitElement

#Region "Public Fields"
        Public Const UniqueIDField As Long = -140834557
#End Region 'Public Fields

#Region "Public Properties"
        Public Sub New()
        End Sub

        Public Overrides ReadOnly Property UniqueID As Long
            Get
                Return UniqueIDField
            End Get
        End Property

        Public Overrides ReadOnly Property SortIndex As Integer
            Get
                Return 4
            End Get
        End Property

        Public Overrides ReadOnly Property IsUserElement() As Boolean
            Get
                Return False
            End Get
        End Property

        Public Overrides ReadOnly Property ElementDescription() As String
            Get
                Return "A parallel combination of R and CPE, expressed in terms of R and time constant tau, similar to Cole-Cole, see DOI: 10.1016/j.electacta.2015.09.097"
            End Get
        End Property

        Public Overrides ReadOnly Property ElementFormula() As String
            Get
                Return "Z = R/(1+(i*w*tau)^alpha)"
            End Get
        End Property

        Public Overrides ReadOnly Property DefinedVariable() As String
            Get
                Return "Z"
            End Get
        End Property

        Public Overrides ReadOnly Property Abbreviation() As String
            Get
                Return "Zarc"
            End Get
        End Property

        Public Overrides ReadOnly Property Name() As String
            Get
                Return "Zarc"
            End Get
        End Property

        ''' <summary>
        ''' The three parameters are read in the order R, tau, alpha at pIndex, pIndex+1 and
        ''' pIndex+2.
        ''' </summary>
        Public Overrides ReadOnly Property ParameterCount() As Integer
            Get
                Return 3
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterNames() As String()
            Get
                Return {"Zarc Resistance", "Zarc Tau", "Zarc CPE alpha"}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterValues() As Double()
            Get
                ' Defaults R = 50, tau = 5e-5 and alpha = 1 describe an ideal RC parallel with C =
                ' tau/R = 1e-6.
                Return {50, 0.00005, 1}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterLowerLimits() As Double()
            Get
                ' alpha is kept between 0.1 and 1, and tau stays above zero.
                Return NEW Double() {0, 1e-15, 0.1}
            End Get
        End Property

        Public Overrides ReadOnly Property StandardParameterUpperLimits() As Double()
            Get
                Return {1.0E+15, 1.0E+15, 1}
            End Get
        End Property

        ''' <summary>
        ''' With the defaults at f = 1/(2π·5e-5) ≈ 3183 Hz, ωτ = 1 and (j)^1 = j, so Z = 50/(1+j) =
        ''' 25 − 25j; as f goes to 0, Z tends to R.
        ''' </summary>
        Public Overrides Function Impedance(ByVal Frequency As Double, ByVal Params As Double(), ByVal pIndex As Integer) As Complex
            Return Params(pIndex + 0) / (1 + (New Complex(0, 2 * Math.PI * Frequency * Params(pIndex + 1))) ^ Params(pIndex + 2))
        End Function

        ''' <summary>
        ''' Computes 1/Z directly instead of inverting Impedance; for the same example it gives
        ''' (1+j)/50 = 0.02 + 0.02j.
        ''' </summary>
        Public Overrides Function InverseImpedance(ByVal Frequency As Double, ByVal Params As Double(), ByVal pIndex As Integer) As Complex
            Return (1 + (New Complex(0, 2 * Math.PI * Frequency * Params(pIndex + 1))) ^ Params(pIndex + 2)) / Params(pIndex + 0)
        End Function

        ''' <summary>
        ''' A fresh Zarc receives copies of the current names, values and limits.
        ''' </summary>
        Public Overrides Function Clone() As Object
            Dim NewTmp As New Zarc
            ParameterNames.CopyTo(NewTmp.ParameterNames, 0)
            ParameterValues.CopyTo(NewTmp.ParameterValues, 0)
            LowerLimits.CopyTo(NewTmp.LowerLimits, 0)
            UpperLimits.CopyTo(NewTmp.UpperLimits, 0)
            Return NewTmp
        End Function

        ''' <summary>
        ''' R bounds are the spectrum's minimum and maximum real impedance pushed outward by a
        ''' factor of 10^4. The sign tests keep the push outward: a low of 2 becomes 2e-4 but −3
        ''' becomes −3e4, and a high of 500 becomes 5e6 while −1 becomes −1e-4.
        ''' </summary>
        Public Overrides Function GetTightLimits(ByVal Spectrum As ImpedanceSpectrum) As Double()()
            Dim Rlowlim As Double = Spectrum.ZReal.Min
            Dim Rhilim As Double = Spectrum.ZReal.Max
            Dim RlowlimDown As Double
            If (Rlowlim > 0) Then
                RlowlimDown = Rlowlim / 1.0E+04
            Else
                RlowlimDown = Rlowlim * 1.0E+04
            End If

            Dim RhilimUp As Double
            If (Rhilim > 0) Then
                RhilimUp = Rhilim * 1.0E+04
            Else
                RhilimUp = Rhilim / 1.0E+04
            End If

            ' Index 0 holds the lower bounds and index 1 the upper, with Q at position 0 and alpha
            ' at position 1, as read below.
            Dim CPE As Double()() = clsConstantPhaseElement.GetTightlimitsQ(Spectrum)
            Dim Qlowlim As Double = CPE(0)(0)
            Dim Qhilim As Double = CPE(1)(0)
            ' Tau bounds are products of Q and the unwidened R range with an extra factor of 10
            ' each way; Q from 1e-6 to 1e-3 and R from 2 to 500 give tau from 2e-7 to 5.
            Dim TauLowlim As Double = (Qlowlim * Rlowlim / 10)
            Dim TauHilim As Double = (Qhilim * Rhilim * 10)
            ' Bounds are returned as lower then upper, each ordered R, tau, alpha.
            Dim LowerParams As Double() = {RlowlimDown, TauLowlim, CPE(0)(1)}
            Dim UpperParams As Double() = {RhilimUp, TauHilim, CPE(1)(1)}
            Return {LowerParams, UpperParams}
        End Function

#End Region 'Public Properties

    End Class

End Namespace
