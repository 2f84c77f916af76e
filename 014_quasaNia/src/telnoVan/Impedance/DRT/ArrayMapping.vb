' Projects basis-function amplitudes onto new frequencies. Each data frequency becomes a basis
' centre at -ln f. For every target frequency, MapToGamma sums the amplitudes x, each weighted by
' the chosen IBasisFunction evaluated between the target's -ln f and that centre.
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.Impedance.DRT.Discretization
Imports quasaNia.telnoVan.MatrixOperations
Namespace telnoVan.Impedance.DRT

    Public Class ArrayMapping
        Shared Function MapToGamma(ByVal FreqsMapTo As List(Of Double), ByVal FreqsData As List(Of Double), ByVal x As List(Of Double),
                                   ByVal epsilon As Double, DescFu As IBasisFunction) As List(Of Double)

            Dim DataCount As Integer = FreqsData.Count

            Dim Ln_f_m As New Matrix(DataCount, 1)
            Dim phi As New Matrix(DataCount, 1)

            For j As Integer = 1 To DataCount
                Ln_f_m(j, 1) = -Math.Log(FreqsData(j - 1))
            Next
            Dim Amp As New Matrix(1, x.Count)

            For j As Integer = 1 To x.Count
                Amp(1, j) = x(j - 1)
            Next

            Dim gammacalc As New List(Of Double)

            For j As Integer = 0 To FreqsMapTo.Count - 1

                Dim ln_f_m_ As Double = -Math.Log(FreqsMapTo(j))

                ' There is one column entry per data frequency. x must hold exactly one amplitude
                ' per data frequency, so that the one-row Amp times this column gives a 1x1
                ' result.
                For k As Integer = 1 To DataCount
                    phi(k, 1) = DescFu.IntegrationFunction(ln_f_m_, Ln_f_m(k, 1), epsilon)
                Next

                Dim result = Amp * phi

                gammacalc.Add(result(1, 1))
            Next

            Return gammacalc
        End Function
    End Class

End Namespace
