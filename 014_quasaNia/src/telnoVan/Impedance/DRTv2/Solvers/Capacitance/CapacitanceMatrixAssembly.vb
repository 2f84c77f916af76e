' Builds the design matrices for a distribution-of-relaxation-times fit that can also solve for a
' series resistance, an inductance and a capacitance. CreateMatrix_A_real and CreateMatrix_A_imag
' both go through CreateMatrix_A, which gives one row per data point. CreateMatrix_M gives the
' square regularisation matrix. All of them reserve the same leading nskips columns from
' CalculateNSkip, so one vector of unknowns lines up with each. Each kernel is built as a Toeplitz
' matrix when the points are evenly spaced in log(1/f), and entry by entry otherwise.
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan.MatrixOperations
Imports System.Threading

Namespace telnoVan.Impedance.DRTv2.Solvers.Capacitance
	Public Class CapacitanceMatrixAssembly
		Implements IMatrixAssembly


        Public Function CreateMatrix_A_real(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, cancel As CancellationToken) As Matrix Implements IMatrixAssembly.CreateMatrix_A_real
            Return CreateMatrix_A(data, eps, basisFunction, settings, False, cancel)
        End Function

		Public Function CreateMatrix_A_imag(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, cancel As CancellationToken) As Matrix Implements IMatrixAssembly.CreateMatrix_A_imag
            Return CreateMatrix_A(data, eps, basisFunction, settings, True, cancel)
        End Function


        ''' <summary>
        ''' The first nskips rows and columns stay zero, so only the gamma block is penalised and
        ''' the R, L and C unknowns are left free.
        ''' </summary>
        Public Function CreateMatrix_M(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, cancel As CancellationToken) As Matrix Implements IMatrixAssembly.CreateMatrix_M
            Dim size = data.Count
            Dim nskips As Integer = CalculateNSkip(settings)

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

            ' The absolute value matters because ascending frequencies make every difference, and
            ' so the average, negative.
            If Math.Abs(stddev / avg) < 0.01 Then
                'assume log - equidistant

                Dim firstRow As New Matrix(1, size)
                Dim firstCol As New Matrix(size, 1)

                ' With even spacing an entry depends only on i minus k. The first column (each
                ' point against the first) and the first row (the first against each point) are
                ' therefore enough: 2*size kernel calls instead of size squared.
                For i = 1 To size
                    firstCol(i, 1) = integralFunc(data(i - 1).Frequency, data(0).Frequency, eps)
                    cancel.ThrowIfCancellationRequested()

                    firstRow(1, i) = integralFunc(data(0).Frequency, data(i - 1).Frequency, eps)
                    cancel.ThrowIfCancellationRequested()

                Next

                upperIntegral = Matrix.ToeplitzMatrix(firstRow, firstCol)
            Else
                'x is not equidistant

                upperIntegral = New Matrix(size, size)

                'upper integral
                For i = 1 To size
                    For k = 1 To size
                        upperIntegral(i, k) = integralFunc(data(i - 1).Frequency, data(k - 1).Frequency, eps)
                        cancel.ThrowIfCancellationRequested()
                    Next
                Next

            End If

            ' The kernel is shifted down and right by nskips. With L and C both fitted (nskips 3),
            ' kernel entry (1,1) lands at (4,4).
            For i = 1 + nskips To result.Rows
                For k = 1 + nskips To result.Columns
                    result(i, k) = upperIntegral(i - nskips, k - nskips)
                Next
            Next
            Return result
        End Function


        ''' <summary>
        ''' Row i belongs to data point i-1, and column nskips+k holds the integral for basis
        ''' function k.
        ''' </summary>
        Private Shared Function CreateMatrix_A(data As ImpedanceValueReadOnlyCollection, eps As Double, basisFunction As IBasisFunction, settings As DRTSettings, isImag As Boolean, cancel As CancellationToken) As Matrix
            Dim size = data.Count

            Dim nskips As Integer = CalculateNSkip(settings)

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
                    ' Only the columns are shifted, because A has one row per data point and no
                    ' reserved rows.
                    result(i, k) = upperIntegral(i, k - nskips)
                Next
            Next

            ' The real part fills only the resistance column and the imaginary part only the L and
            ' C columns. Any reserved column not set here stays zero in that matrix.
            If Not isImag Then
                'real part -> First row like RBF integral

                For i = 1 To result.Rows
                    ' R sits in the last reserved column: column 1 when nskips is 1, column 3
                    ' after L and C when nskips is 3.
                    result(i, nskips) = 1
                Next
            Else
                ' Slots are handed out as L and then C, so fitting only C puts C in column 1 and R
                ' in column 2.
                Dim currentIndex = 1
                'Imag part -> inductivity

                If settings.FitInductivity Then
                    'L is fitted
                    For i = 1 To result.Rows
                        ' At f = 100 this is about -628.3, the opposite sign to the +j*2*pi*f*L
                        ' term that SpectrumReproduction adds.
                        result(i, currentIndex) = -1 * 2 * Math.PI * data(i - 1).Frequency
                    Next
                    currentIndex += 1

                End If

                If settings.FitCapacitance Then
                    'C is fitted
                    For i = 1 To result.Rows
                        ' The coefficient shrinks as frequency rises, about 0.00159 at 100 Hz, so
                        ' this column weighs most at the lowest frequencies.
                        result(i, currentIndex) = 1 / (2 * Math.PI * data(i - 1).Frequency)
                    Next
                    currentIndex += 1
                End If
            End If

            Return result


        End Function


        ''' <summary>
        ''' Gives 1 to 3: one slot for R plus one each for a fitted inductance and capacitance.
        ''' </summary>
        Private Shared Function CalculateNSkip(settings As DRTSettings) As Integer
            Dim nskips As Integer = 1
            If settings.FitInductivity Then nskips += 1
            If settings.FitCapacitance Then nskips += 1

            Return nskips
        End Function


    End Class

End Namespace
