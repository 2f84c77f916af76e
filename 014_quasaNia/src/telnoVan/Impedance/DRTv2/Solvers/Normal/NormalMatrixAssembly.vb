' Builds the design and regularisation matrices for a distribution-of-relaxation-times fit whose
' extra unknowns are a series resistance and, optionally, an inductance. CreateMatrix_A_real and
' CreateMatrix_A_imag share CreateMatrix_A. It gives one row per data point with nskips leading
' columns (2 when L is fitted, else 1) before the gamma columns. CreateMatrix_M pads its kernel by
' the same nskips, so both line up with one vector of unknowns.
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan.MatrixOperations
Imports System.Threading

Namespace telnoVan.Impedance.DRTv2.Solvers.Normal
    Public Class NormalMatrixAssembly
        Implements IMatrixAssembly

        Public Function CreateMatrix_A_real(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, cancel As CancellationToken) As Matrix Implements IMatrixAssembly.CreateMatrix_A_real
            Return CreateMatrix_A(data, eps, basisFunction, settings, False, cancel)
        End Function

        Public Function CreateMatrix_A_imag(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, cancel As CancellationToken) As Matrix Implements IMatrixAssembly.CreateMatrix_A_imag
            Return CreateMatrix_A(data, eps, basisFunction, settings, True, cancel)
        End Function


        ''' <summary>
        ''' The leading nskips rows and columns stay zero, so the penalty acts on the gamma
        ''' coefficients and never on R or L.
        ''' </summary>
        Public Function CreateMatrix_M(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, cancel As CancellationToken) As Matrix Implements IMatrixAssembly.CreateMatrix_M
            Dim size = data.Count
            ' Column 1 is L when it is fitted, and the last reserved column is R, matching the
            ' result vector order read in NormalDRTSolver.
            Dim nskips As Integer = If(settings.FitInductivity, 2, 1)

            Dim result As New Matrix(size + nskips, size + nskips)

            Dim upperIntegral As Matrix

            'determine if data is equidistant in log(omega)
            Dim diffs = Statistics.Diffs(data.Select(Function(d) Math.Log(1 / d.Frequency)))
            Dim stddev = Statistics.StdDev(diffs)
            Dim avg = diffs.Average
            Dim integralFunc As Func(Of Double, Double, Double, Double)
            If settings.DerivativeType = DerivativeType.FirstOrder Then
                integralFunc = AddressOf basisFunction.InnerProdRBF
            Else
                integralFunc = AddressOf basisFunction.InnerProdRBF2
            End If

            ' Differences that vary by a few hundredths around 2.3 pass this 1 percent test, while
            ' a mix of 2.3 and 1.15 fails and takes the full path.
            If Math.Abs(stddev / avg) < 0.01 Then
                'assume log - equidistant

                Dim firstRow As New Matrix(1, size)
                Dim firstCol As New Matrix(size, 1)

                ' Checking after each kernel call lets a cancellation take effect between
                ' evaluations rather than only after the whole matrix.
                For i = 1 To size
                    firstCol(i, 1) = integralFunc(data(i - 1).Frequency, data(0).Frequency, eps)
                    cancel.ThrowIfCancellationRequested()

                    firstRow(1, i) = integralFunc(data(0).Frequency, data(i - 1).Frequency, eps)
                    cancel.ThrowIfCancellationRequested()

                Next

                ' The Toeplitz form rebuilds entry (i,k) from its diagonal i-k, so it holds only
                ' when the kernel depends on the log-frequency difference alone.
                upperIntegral = Matrix.ToeplitzMatrix(firstRow, firstCol)
            Else
                'x is not equidistant

                upperIntegral = New Matrix(size, size)

                'upper integral
                For i = 1 To size
                    ' Uneven spacing needs every pair: 50 points cost 2500 kernel calls instead of
                    ' 100.
                    For k = 1 To size
                        upperIntegral(i, k) = integralFunc(data(i - 1).Frequency, data(k - 1).Frequency, eps)
                        cancel.ThrowIfCancellationRequested()
                    Next
                Next

            End If

            ' With L fitted (nskips 2), kernel entry (1,1) moves to (3,3), and rows and columns 1
            ' and 2 stay zero.
            For i = 1 + nskips To result.Rows
                For k = 1 + nskips To result.Columns
                    result(i, k) = upperIntegral(i - nskips, k - nskips)
                Next
            Next
            Return result
        End Function

        ''' <summary>
        ''' Builds a size by (size+nskips) matrix: rows are data points, and column nskips+k
        ''' multiplies basis coefficient k.
        ''' </summary>
        Private Shared Function CreateMatrix_A(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, isImag As Boolean, cancel As CancellationToken) As Matrix
            Dim size = data.Count

            Dim nskips As Integer = If(settings.FitInductivity, 2, 1)

            Dim result As New Matrix(size, size + nskips)

            Dim upperIntegral As Matrix

            Dim diffs = Statistics.Diffs(data.Select(Function(d) Math.Log(1 / d.Frequency)))
            Dim stddev = Statistics.StdDev(diffs)
            Dim avg = diffs.Average
            Dim integralFunc As Func(Of Double, Double, Double, IBasisFunction, Double)
            If isImag Then
                integralFunc = AddressOf MatrixAssemblyCommon.InnerIntegral_Imag
            Else
                integralFunc = AddressOf MatrixAssemblyCommon.InnerIntegral_Real
            End If

            If Math.Abs(stddev / avg) < 0.01 Then
                'assume log - equidistant

                Dim firstRow As New Matrix(1, size)
                Dim firstCol As New Matrix(size, 1)

                For i = 1 To size
                    firstCol(i, 1) = integralFunc(data(i - 1).Frequency, data(0).Frequency, eps, basisFunction)
                    cancel.ThrowIfCancellationRequested()

                    firstRow(1, i) = integralFunc(data(0).Frequency, data(i - 1).Frequency, eps, basisFunction)
                    cancel.ThrowIfCancellationRequested()

                Next

                upperIntegral = Matrix.ToeplitzMatrix(firstRow, firstCol)
            Else
                'x is not equidistant

                upperIntegral = New Matrix(size, size)

                'upper integral
                For i = 1 To size
                    For k = 1 To size
                        upperIntegral(i, k) = integralFunc(data(i - 1).Frequency, data(k - 1).Frequency, eps, basisFunction)
                        cancel.ThrowIfCancellationRequested()
                    Next
                Next

            End If

            'copy upper integral into base matrix
            For i = 1 To result.Rows
                For k = 1 + nskips To result.Columns
                    ' Rows stay unshifted because A has reserved columns but no reserved rows.
                    result(i, k) = upperIntegral(i, k - nskips)
                Next
            Next

            ' R appears only in the real matrix and L only in the imaginary one; each leaves the
            ' other's column zero.
            If Not isImag Then
                'real part -> First row like RBF integral

                For i = 1 To result.Rows
                    ' R is column 2 when L is fitted and column 1 otherwise. The value 1 adds R
                    ' unchanged to every real-part row.
                    result(i, nskips) = 1
                Next
            Else
                'Imag part -> inductivity

                If settings.FitInductivity Then
                    'L is fitted
                    For i = 1 To result.Rows
                        ' L always takes column 1; at f = 50 the coefficient is about -314.2.
                        result(i, 1) = -1 * 2 * Math.PI * data(i - 1).Frequency
                    Next
                End If

            End If

            Return result

        End Function

    End Class
End Namespace
