' Converts complex impedance Z at a frequency f into admittance, capacitance or elastance, and
' back again, using ω = 2πf and plain complex arithmetic. Each reverse conversion either reuses
' its forward function, because that formula is its own inverse, or divides by jω.
Namespace libMath

    Public Class ImpedanceConversion

        ''' <summary>
        ''' Computes Y = 1/Z as conj(Z)/|Z|². For example, Z = 3+4j gives r = 25 and Y = 0.12−0.16j.
        ''' A zero Z gives infinite or NaN parts.
        ''' </summary>
        Public Shared Function ToAdmittance(ByVal Frequency As Double, ByVal Impedance As Complex) As Complex

            Dim re As Double = Impedance.Real
            Dim im As Double = Impedance.Imaginary
            Dim r As Double = re * re + im * im
            Dim newReal As Double = re / r
            Dim newIm As Double = -im / r

            Return New Complex(newReal, newIm)

        End Function

        ''' <summary>
        ''' Computes 1/(jωZ) = (−im − j·re)/(ω|Z|²). A zero frequency or zero Z divides by zero.
        ''' </summary>
        Public Shared Function ToCapacitance(ByVal Frequency As Double, ByVal Impedance As Complex) As Complex

            Dim re As Double = Impedance.Real
            Dim im As Double = Impedance.Imaginary
            Dim r As Double = (re * re + im * im) * 2 * Math.PI * Frequency
            Dim newIm As Double = -re / r

            Return New Complex(-im / r, newIm)

        End Function

        ''' <summary>
        ''' Computes jωZ = ω(−im + j·re).
        ''' </summary>
        Public Shared Function ToElastance(ByVal Frequency As Double, ByVal Impedance As Complex) As Complex

            Dim re As Double = Impedance.Real
            Dim im As Double = Impedance.Imaginary
            Dim r As Double = 2 * Math.PI * Frequency
            Return New Complex(-im * r, re * r)

        End Function

        ''' <summary>
        ''' Reciprocal is its own inverse, so Z = 1/Y reuses ToAdmittance.
        ''' </summary>
        Public Shared Function AdmittanceToImpedance(ByVal Frequency As Double, ByVal Admittance As Complex) As Complex

            Return ToAdmittance(Frequency, Admittance)

        End Function

        ''' <summary>
        ''' Z = 1/(jωC) has the same form as ToCapacitance.
        ''' </summary>
        Public Shared Function CapacitanceToImpedance(ByVal Frequency As Double, ByVal Capacitance As Complex) As Complex

            Return ToCapacitance(Frequency, Capacitance)

        End Function

        Public Shared Function ElastanceToImpedance(ByVal Frequency As Double, ByVal Elastance As Complex) As Complex

            Dim re As Double = Elastance.Real
            Dim im As Double = Elastance.Imaginary
            Dim r As Double = 2 * Math.PI * Frequency
            ' Computes S/(jω) = (im − j·re)/ω, which undoes ToElastance.
            Return New Complex(im / r, -re / r)

        End Function

    End Class

End Namespace
