' Evaluates a DRT from fitted basis-function coefficients at a chosen set of frequencies. For each
' target frequency it takes ln tau = -ln f and evaluates the basis function, with width epsilon,
' against the ln tau of every input point. It then sums those values weighted by the coefficients
' in x.
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan

Namespace telnoVan.Impedance.DRTv2
    Friend Class ArrayMapping

        Public Shared Function MapToGamma(freqsMapTo As List(Of Double), inputData As ImpedanceValueReadOnlyCollection, x As IList(Of Double), epsilon As Double, descFu As IBasisFunction, cancel As Threading.CancellationToken) As DRTPointCollection

            Dim n = inputData.Count
            Dim freqMatrix As New MatrixOperations.Matrix(n, 1)
            Dim modelMatrix As New MatrixOperations.Matrix(n, 1)
            ' Matrix indices are 1-based, hence i - 1 into the zero-based collections; the column
            ' holds -ln f of each input point.
            For i = 1 To n
                freqMatrix(i, 1) = -Math.Log(inputData(i - 1).Frequency)
            Next i

            Dim resultMatrix As New MatrixOperations.Matrix(1, x.Count)
            For i = 1 To x.Count
                resultMatrix(1, i) = x(i - 1)
            Next i

            Dim result As New List(Of DRTPoint)
            For i = 0 To freqsMapTo.Count - 1

                Dim lnTauEval = -Math.Log(freqsMapTo(i))

                For j = 1 To n
                    modelMatrix(j, 1) = descFu.IntegrationFunction(lnTauEval, freqMatrix(j, 1), epsilon)
                    cancel.ThrowIfCancellationRequested()
                Next

                ' A 1 x x.Count row times an n x 1 column gives one weighted sum, which needs
                ' x.Count to equal the input count n.
                Dim yValue = (resultMatrix * modelMatrix)(1, 1)
                Dim tau = 1 / freqsMapTo(i)
                ' Magnitudes below 1e-307 are stored as exactly zero.
                If Math.Abs(yValue) < 1.0E-307 Then yValue = 0
                result.Add(New DRTPoint(tau, yValue))

            Next

            Return New DRTPointCollection(result)

        End Function

    End Class
End Namespace
