' Converts impedance spectra (rows of frequency, real and imaginary impedance) to complex
' capacitance, keeping the frequency row.
Namespace EquivalentCircuitv2
Public Class ImpedanceHelpers


    Public Shared Function ToCapacitance(ImpedanceData As Double()()) As Double()()
        Dim RetVal As Double()() = New Double(2)() {}

        For i As Integer = 0 To 2 Step 1
            ' Each output row takes the length of the frequency row.
            RetVal(i) = New Double(ImpedanceData(0).Count - 1) {}
        Next

        For i As Integer = 0 To ImpedanceData(0).Count - 1 Step 1
            Dim a As Double = ImpedanceData(1)(i)
            Dim b As Double = ImpedanceData(2)(i)
            ' c is angular frequency times |Z|^2, so 1/(j*omega*Z) splits into -b/c and -a/c.
            Dim c As Double = (a * a + b * b) * 2 * Math.PI * ImpedanceData(0)(i)
            RetVal(0)(i) = ImpedanceData(0)(i)
            RetVal(1)(i) = -(b) / c
            RetVal(2)(i) = -(a) / c

        Next


        Return RetVal
    End Function


End Class
End Namespace
