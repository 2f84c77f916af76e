' Chooses the regularization weight lambda for a fit by scoring candidate values with
' cross-validation criteria. The constructor stacks the real and imaginary data and system
' matrices into one real problem and computes A^T·A once. Every score then goes through
' DoPreCalculate, which builds K = I − A·(A^T·A + λM)^-1·A^T and the norm of K·z. CalculateGCV,
' CalculateMGCV and CalculateRGCV turn those into the three criteria. Optimize first scans a
' coarse grid with FindStartOptimizationStart, then refines log10(λ) with the bounded alglib
' minimizer using the rGCV score.
Imports System.Text

Namespace telnoVan.Impedance.DRTv2
Public Class LambdaOptimizer
    Private Const GCVName As String = "GCV"
    Private Const MGCVName As String = "mGCV"
    Private Const RGCVName As String = "rGCV"

    ''' <summary>
    ''' Regularization matrix added as λ·M to A^T·A. Like A_re and A_im, it is read with 1-based
    ''' indices, while every alglib array here is 0-based.
    ''' </summary>
    Private ReadOnly M As quasaNia.telnoVan.MatrixOperations.Matrix
    Private ReadOnly nData As Integer
    Private ReadOnly n_cv As Integer
    Private ReadOnly nParams As Integer

    ''' <summary>
    ''' Column vector of length 2·nData: the real parts first, then the imaginary parts in the same
    ''' order.
    ''' </summary>
    Private ReadOnly zStack(,) As Double
    ''' <summary>
    ''' Stacked system matrix [A_re; −A_im] of size n_cv × nParams. Its rows line up with zStack,
    ''' and aStackT holds the same values transposed.
    ''' </summary>
    Private ReadOnly aStack(,) As Double
    Private ReadOnly aStackT(,) As Double
    ''' <summary>
    ''' A^T·A is computed once here because it does not depend on λ, so each evaluation only has to
    ''' add λ·M.
    ''' </summary>
    Private ReadOnly aTA(,) As Double

    Public Sub New(A_re As quasaNia.telnoVan.MatrixOperations.Matrix, A_im As quasaNia.telnoVan.MatrixOperations.Matrix, M As quasaNia.telnoVan.MatrixOperations.Matrix, data As ImpedanceValueReadOnlyCollection)
        Me.M = M
        nData = data.Count
        n_cv = 2 * nData
        nParams = A_re.Columns

        ReDim zStack(0 To n_cv - 1, 0 To 0)
        For n = 0 To nData - 1
            zStack(n, 0) = data(n).Real
            zStack(nData + n, 0) = data(n).Imaginary
        Next

        ReDim aStack(0 To n_cv - 1, 0 To nParams - 1)
        ReDim aStackT(0 To nParams - 1, 0 To n_cv - 1)

        For i = 1 To nParams
            For j = 1 To nData
                aStack(j - 1, i - 1) = A_re(j, i)
                aStack(nData + j - 1, i - 1) = -A_im(j, i)

                aStackT(i - 1, j - 1) = A_re(j, i)
                aStackT(i - 1, nData + j - 1) = -A_im(j, i)
            Next
        Next
        Try
            ReDim aTA(0 To nParams - 1, 0 To nParams - 1)
            ' gemm computes C = alpha·op(A)·op(B) + beta·C. With beta 1 on a freshly zeroed aTA,
            ' the result is just aStackT·aStack.
            alglib.rmatrixgemm(nParams, nParams, n_cv, 1D, aStackT, 0, 0, 0, aStack, 0, 0, 0, 1D, aTA, 0, 0)
        Catch ex As Exception
            Throw New DRTCalculationException("Failed to generate lambda optimizer input", ex)
        End Try
    End Sub

    Public Function Optimize() As LambdaOptimizerResult
        Return OptimizeBLEIC()
    End Function

    Public Function GetOptimizationScore(lambda As Double) As LambdaOptimizerResult
        Dim funcValue = 0.0
        ' Takes log10, so lambda must be positive for the argument to be finite. The score is
        ' rGCV, as in the optimizer.
        MinimizationFunctionAlglib({Math.Log10(lambda)}, funcValue, Nothing)
        Return New LambdaOptimizerResult(RGCVName, lambda, funcValue, False)
    End Function

    Public Function GetAllScores(lambda As Double) As IReadOnlyCollection(Of LambdaOptimizerResult)
        Dim logLambda = Math.Log10(lambda)
        ' One K matrix is shared by all three criteria, so their values are directly comparable.
        Dim precalc = DoPreCalculate(logLambda)
        Dim output = New List(Of LambdaOptimizerResult)
        output.Add(New LambdaOptimizerResult(GCVName, lambda, CalculateGCV(logLambda, precalc), False))
        output.Add(New LambdaOptimizerResult(MGCVName, lambda, CalculateMGCV(logLambda, precalc), False))
        output.Add(New LambdaOptimizerResult(RGCVName, lambda, CalculateRGCV(logLambda, precalc), False))
        Return output
    End Function

    ''' <summary>
    ''' Finds the start point for the optimization algorithm.
    ''' </summary>
    ''' <returns>The log10 of the starting value of lambda, and true unless exactly one local minimum was found.</returns>
    Private Function FindStartOptimizationStart() As (Double, Boolean)
        ' Loop start point over log10 lambda from -6 to -1, check objective function for local minima
        Dim bestStartPoint = 0.0
        Dim bestStartPointScore As Double = Double.PositiveInfinity
        Dim monotonityState = 0
        Dim currentScore As Double
        Dim previousScore As Double = Double.PositiveInfinity
        Dim numMinima = 0

        ' Steps log10(λ) from −6.0 to −1.0 in steps of 0.5, which gives 11 grid points.
        For i = -60 To -10 Step 5
            Dim logLambda = i / 10

            Dim score = MinimizationFunctionDirect(logLambda)

            If score < bestStartPointScore Then
                bestStartPoint = logLambda
                bestStartPointScore = score
            End If

            ' States 0 and 1 only fill a window of three consecutive scores. From the third point
            ' on, the middle score is counted as a minimum when it is below both neighbours.
            ' Because of this, the two end points can never count.
            Select Case monotonityState
                Case 0
                    currentScore = score
                    monotonityState = 1
                Case 1
                    previousScore = currentScore
                    currentScore = score
                    monotonityState = 2
                Case Else
                    If previousScore > currentScore AndAlso score > currentScore Then
                        numMinima += 1
                    End If
                    previousScore = currentScore
                    currentScore = score
                    monotonityState += 1
            End Select
        Next

        ' For example, scores falling all the way to −1.0 give zero interior minima, so the flag
        ' is True. The start is still the lowest grid point.
        Return (bestStartPoint, numMinima <> 1)
    End Function

    Private Function OptimizeBLEIC() As LambdaOptimizerResult
        Dim startPoint = FindStartOptimizationStart()
        Dim logLambda0 = startPoint.Item1

        Dim x() As Double = {logLambda0}
        Dim s() As Double = {1.0}
        ' Bounds apply to log10(λ), which keeps λ between 1e-7 and 1.
        Dim bndl() As Double = {-7.0}
        Dim bndu() As Double = {-0.0}
        Dim epsg = 0
        Dim epsf = 0
        ' Stops when a step in log10(λ) is below 0.001, or after 15 iterations. The gradient and
        ' function criteria are set to zero, so they are not used.
        Dim epsx = 0.001
        Dim maxits = 15

        Dim state As alglib.minbleicstate = Nothing
        Dim rep As alglib.minbleicreport = Nothing

        alglib.minbleiccreate(x, state)
        alglib.minbleicsetbc(state, bndl, bndu)
        alglib.minbleicsetscale(state, s)
        alglib.minbleicsetcond(state, epsg, epsf, epsx, maxits)

        alglib.minbleicoptimize(state, AddressOf MinimizationFunctionAlgLibGradient, Nothing, Nothing)

        Dim newLogLambda(0) As Double
        alglib.minbleicresults(state, newLogLambda, rep)

        Dim bestLambda = 10 ^ newLogLambda(0)
        Dim funcValue = 0.0
        ' The final score is recomputed at the returned point, because the minimizer result
        ' carries only the location.
        MinimizationFunctionAlglib(newLogLambda, funcValue, Nothing)

        ' The degenerate flag comes from the start search, not from the minimizer.
        Return New LambdaOptimizerResult(RGCVName, bestLambda, funcValue, startPoint.Item2)
    End Function

    Private Function MinimizationFunctionDirect(logLambda As Double) As Double
        Dim preCalc = DoPreCalculate(logLambda)
        Return CalculateRGCV(logLambda, preCalc)
    End Function

    Private Sub MinimizationFunctionAlglib(
            x() As Double,
            ByRef funcValue As Double,
            state As Object)
        Dim preCalc = DoPreCalculate(x(0))
        funcValue = CalculateRGCV(x(0), preCalc)
    End Sub

    Private Sub MinimizationFunctionAlgLibGradient(
        x() As System.Double,
        ByRef funcValue As System.Double,
        grad() As System.Double,
        state As Object)
        Dim preCalc = DoPreCalculate(x(0))
        funcValue = CalculateRGCV(x(0), preCalc)
        ' Forward difference in log10 space. Each call therefore costs two full precalculations,
        ' at x and at x + 0.0001.
        Dim dx = 0.0001
        Dim baseArg = x(0)
        Dim derivativeValue = MinimizationFunctionDirect(baseArg + dx)
        grad(0) = (derivativeValue - funcValue) / dx
    End Sub
    ''' <summary>
    ''' Per-λ data shared by the three criteria: K is the n_cv × n_cv matrix I − A·C⁻¹·A^T, and
    ''' IKZNorm is the Euclidean norm of K·z.
    ''' </summary>
    Private Structure PreCalculationResult
        Dim IKZNorm As Double
        Dim K(,) As Double
    End Structure

    Private Function DoPreCalculate(logLambda As Double) As PreCalculationResult
        Dim lambda = 10 ^ logLambda
        Dim cMatrix(0 To nParams - 1, 0 To nParams - 1) As Double
        Dim aInvAStack(0 To n_cv - 1, 0 To n_cv - 1) As Double
        Dim kMatrix(0 To n_cv - 1, 0 To n_cv - 1) As Double

        ' Cached data for GCV calculation
        Dim gcvCache As PreCalculationResult

        ' Build matrix C
        For i = 0 To nParams - 1
            For j = 0 To nParams - 1
                ' C = A^T·A + λ·M. For example, log10(λ) = −2 adds 0.01·M.
                cMatrix(i, j) = aTA(i, j) + lambda * M(i + 1, j + 1)
            Next
        Next

        ' Invert C
        Try
            ' Cholesky inversion is tried first. It works on cMatrix in place, so C is rebuilt
            ' from aTA and M before the general inversion runs.
            Dim matrixInverted As Boolean

            ' Cholesky
            matrixInverted = AlglibMatrixInvCholesky(cMatrix, nParams)

            ' If Cholesky failed, try again with more precise Alglib inversion
            If Not matrixInverted Then
                ' Build matrix C
                For i = 0 To nParams - 1
                    For j = 0 To nParams - 1
                        cMatrix(i, j) = aTA(i, j) + lambda * M(i + 1, j + 1)
                    Next
                Next
                matrixInverted = AlglibMatrixInv(cMatrix, nParams)
            End If

            ' Check that inversion succeeded
            If Not matrixInverted Then
                Throw New DRTCalculationException("Failed to invert CV matrix")
            End If
        Catch ex As DRTCalculationException
            ' Own exceptions pass through unchanged; any other exception is wrapped with context.
            Throw
        Catch ex As Exception
            Throw New DRTCalculationException("Failed to precalculate CV calculation data", ex)
        End Try

        Try
            ' aInvAStack = aStack·C⁻¹, of size n_cv × nParams.
            alglib.smp_rmatrixgemm(n_cv, nParams, nParams, 1.0, aStack, 0, 0, 0, cMatrix, 0, 0, 0, 0.0, aInvAStack, 0, 0)
            ' Alpha −1 gives −A·C⁻¹·A^T, and adding 1 to the diagonal below turns it into K = I −
            ' A·C⁻¹·A^T.
            alglib.smp_rmatrixgemm(n_cv, n_cv, nParams, -1.0, aInvAStack, 0, 0, 0, aStackT, 0, 0, 0, 0.0, kMatrix, 0, 0)
            For i = 0 To n_cv - 1
                kMatrix(i, i) += 1.0
            Next

            ' Calculate IKZNorm
            Dim ikZ(0 To n_cv - 1, 0 To 0) As Double
            ' Beta 1 on a zeroed ikZ leaves ikZ = K·z, the residual of the regularized fit.
            alglib.smp_rmatrixgemm(n_cv, 1, n_cv, 1.0, kMatrix, 0, 0, 0, zStack, 0, 0, 0, 1.0, ikZ, 0, 0)
            Dim ikzNorm As Double = MNorm(ikZ, n_cv, 1)

            ' Store values for GCV
            gcvCache = New PreCalculationResult With {
                .IKZNorm = ikzNorm,
                .K = kMatrix
            }
        Catch ex As DRTCalculationException
            Throw
        Catch ex As Exception
            Throw New DRTCalculationException("Failed to precalculate CV calculation data", ex)
        End Try

        Return gcvCache
    End Function

    Private Function CalculateGCV(logLambda As Double, preCalc As PreCalculationResult) As Double
        Dim kMatrix(,) = preCalc.K
        Dim IKZNorm As Double = preCalc.IKZNorm
        Dim KTrace As Double = MTrace(kMatrix, n_cv, n_cv)

        ' GCV = (‖K·z‖²/n) / (tr(K)/n)², with n = n_cv = 2·nData.
        Dim gcvPartOne = (1.0 / n_cv) * IKZNorm * IKZNorm
        Dim gcvPartTwo = (1.0 / n_cv) * KTrace

        Return gcvPartOne / (gcvPartTwo * gcvPartTwo)
    End Function

    Private Function CalculateMGCV(logLambda As Double, preCalc As PreCalculationResult) As Double
        Dim kMatrix(,) = preCalc.K
        Dim IKZNorm As Double = preCalc.IKZNorm
        Dim alpha As Double

        ' The weight depends on the number of frequency points, not on n_cv. For example, 40
        ' points use 1.3 and 60 points use 2.0.
        If nData < 50 Then
            alpha = 1.3
        Else
            alpha = 2.0
        End If

        Dim mGCVPartTwo As Double = 0.0

        For i = 0 To n_cv - 1
            Dim partK As Double = 1 - kMatrix(i, i)
            ' Each term is 1 − α·(1 − K_ii). The denominator is therefore (1 − α·tr(I − K)/n)²,
            ' which shrinks faster than in plain GCV as the fit uses more degrees of freedom.
            partK = 1 - alpha * partK
            mGCVPartTwo = mGCVPartTwo + partK
        Next

        Dim mGCVPartOne As Double = (1.0 / n_cv) * IKZNorm * IKZNorm
        Dim mGCV As Double = (1.0 / n_cv) * mGCVPartTwo

        Return mGCVPartOne / (mGCV * mGCV)
    End Function

    Private Function CalculateRGCV(logLambda As Double, preCalc As PreCalculationResult) As Double
        Dim kMatrix(,) = preCalc.K
        Dim IKZNorm As Double = preCalc.IKZNorm
        Dim kTrace = MTrace(kMatrix, n_cv, n_cv)
        Dim rGCVPartOne = (1.0 / n_cv) * IKZNorm * IKZNorm
        Dim gcvPartTwo = (1.0 / n_cv) * kTrace

        ' kTrace is reused here to hold the sum of squares of every entry of I − K, which is its
        ' squared Frobenius norm.
        kTrace = 0.0
        For i = 0 To n_cv - 1
            Dim columnSum = 0.0
            For j = 0 To n_cv - 1
                ' K is read by column (j, i). The squares summed per column still cover every
                ' entry exactly once.
                Dim val As Double = -kMatrix(j, i)
                If j = i Then
                    val += 1
                End If
                columnSum += val * val
            Next
            kTrace += columnSum
        Next
        Dim rGCVPartThree = (1.0 / n_cv) * kTrace

        Dim alpha As Double
        If nData < 50 Then
            alpha = 0.2
        Else
            alpha = 0.3
        End If

        ' The GCV value is scaled by α + (1 − α)·‖I − K‖²/n. For example, with 40 points, α = 0.2
        ' and a norm term of 0.5, the factor is 0.2 + 0.8·0.5 = 0.6.
        Dim rGCVPartFour As Double = (alpha + (1 - alpha) * rGCVPartThree)

        Return (rGCVPartOne / (gcvPartTwo * gcvPartTwo)) * rGCVPartFour
    End Function

    Private Function AlglibMatrixInvCholesky(matrixIn(,) As Double, size As Integer) As Boolean
        Dim info = 0
        Dim matInvRep As alglib.matinvreport = Nothing
        ' The lower triangle is selected, and a negative info is treated as failure.
        alglib.smp_spdmatrixinverse(matrixIn, size, False, info, matInvRep)

        If info < 0 Then
            Return False
        End If
        ' Copies the lower triangle into the upper one, because the gemm calls later read the full
        ' symmetric inverse.
        For i = 0 To size - 1
            For j = 0 To i - 1
                matrixIn(j, i) = matrixIn(i, j)
            Next
        Next
        Return True
    End Function

    Private Shared Function AlglibMatrixInv(matrix(,) As Double,
                                     size As Integer) As Boolean
        ' Uses the SVD pseudo-inverse only when the determinant is exactly zero. Otherwise it uses
        ' the general inverse, which counts as successful only when info is positive.
        If Math.Abs(alglib.rmatrixdet(matrix)) = 0 Then
            Dim b() As Double = New Double(0 To size - 1) {}
            Dim u(,) As Double = New Double(0 To size - 1, 0 To size - 1) {}
            Dim vt(,) As Double = New Double(0 To size - 1, 0 To size - 1) {}
            Dim svdOK = alglib.smp_rmatrixsvd(matrix, size, size, 2, 2, 2, b, u, vt)

            If Not svdOK Then
                Return False
            End If

            For i = 0 To size - 1
                ' Singular values at or below 1e-14 are dropped instead of inverted. For example,
                ' {2, 1e-16} becomes {0.5, 0}.
                If Math.Abs(b(i)) > 1.0E-14 Then
                    b(i) = 1.0 / b(i)
                Else
                    b(i) = 0.0
                End If
            Next

            For i = 0 To size - 1
                For j = 0 To size - 1
                    Dim sum As Double = 0.0
                    For k = 0 To size - 1
                        ' Builds V·Σ⁺·U^T entry by entry, overwriting the input matrix with the
                        ' pseudo-inverse.
                        sum += vt(k, i) * b(k) * u(j, k)
                    Next
                    matrix(i, j) = sum
                Next
            Next

            Return True
        Else
            Dim info = 0
            Dim ainvrep As alglib.matinvreport = Nothing
            alglib.smp_rmatrixinverse(matrix, info, ainvrep)
            Return info > 0
        End If
    End Function
    Private Shared Function MToString(matrix(,) As Double) As String
        Dim lastRow = matrix.GetUpperBound(0)
        Dim lastColumn = matrix.GetUpperBound(1)

        Dim s As New StringBuilder()
        s.Append("{")
        For m_ = 0 To lastRow
            If m_ > 0 Then s.Append(",")

            s.Append("{")
            For n_ = 0 To lastColumn
                If n_ > 0 Then s.Append(",")
                s.Append(matrix(m_, n_).ToString(Globalization.CultureInfo.InvariantCulture).Replace("E", "*^"))
            Next
            s.Append("}")
        Next
        s.Append("}")

        Return s.ToString
    End Function

    ''' <summary>
    ''' Returns the square root of the sum of squared entries, which is the Frobenius norm. For a
    ''' single column this is the Euclidean length.
    ''' </summary>
    Private Shared Function MNorm(matrix(,) As Double, rows As Integer, columns As Integer) As Double
        Dim val As Double = 0.0

        For i = 0 To rows - 1
            For j = 0 To columns - 1
                val = val + matrix(i, j) * matrix(i, j)
            Next
        Next

        Return Math.Sqrt(val)
    End Function

    Private Shared Function MTrace(matrix(,) As Double, rows As Integer, columns As Integer) As Double
        If rows <> columns Then Throw New InvalidOperationException("Matrix must be square for a trace")
        Dim val As Double = 0.0

        For i = 0 To rows - 1
            val = val + matrix(i, i)
        Next

        Return val
    End Function
End Class
End Namespace
