' Assembles a regularized least-squares problem over impedance spectra. CreateMatrix_A fills a
' kernel matrix from numerical integrals of a basis function, and CreateMatrix_M fills a penalty
' matrix from basis inner products. The Combine functions turn these, with the measured values,
' into a Hessian H and linear term g. Both builders place one column per frequency behind two
' leading extra columns, so A and M must be built for the same data before combining. Every
' integral runs through the nested Integrator, which maps the whole real line onto [0, 1] for
' ALGLIB's adaptive integrator.
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization

Namespace telnoVan.Impedance.DRTv2
    Friend Class MatrixAssembly
        ''' <summary>
        ''' Создание матрицы A
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateMatrix_A(ByVal data As ImpedanceValueReadOnlyCollection, ByVal eps As Double, ByVal DescFu As IBasisFunction, ByVal isImag As Boolean, ByVal fitInductivity As Boolean, ByVal cancel As System.Threading.CancellationToken) As Matrix
            ' Row m of K belongs to frequency m and column n to frequency n, with the kernel
            ' scaled by a = 2π·f_m/f_n; K is shifted into columns 3 and up of A, leaving columns 1
            ' and 2 for the extra terms set at the end.
            Dim numFreq As Integer = data.Count
            Dim A As Matrix = New Matrix(numFreq, numFreq + 2)

            Dim diffs = Statistics.Diffs(data.Select(Function(d) Math.Log(1.0 / d.Frequency)))
            Dim std As Double = Statistics.StdDev(diffs)
            Dim avg = diffs.Average()

            Dim K As Matrix

            Dim Integrator As Func(Of Double, Double, Double, IBasisFunction, Double)
            If (isImag) Then
                Integrator = AddressOf InnerIntegral_imag
            Else
                Integrator = AddressOf InnerIntegral_real
            End If

            ' The test uses log(1/f), so only frequency ratios matter, and Math.Abs lets ascending
            ' and descending order both pass. When the log steps vary by under 1% of their mean,
            ' f_m/f_n is treated as depending only on m − n and K as Toeplitz: c gets the values
            ' K(m, 1) and H the values K(1, m) of the general branch. That is 2·numFreq integrals
            ' instead of numFreq².
            If (Math.Abs(std / avg) < 0.01) Then
                Dim H As New Matrix(1, numFreq)
                Dim c As New Matrix(numFreq, 1)

                For m As Integer = 1 To numFreq
                    c(m, 1) = Integrator(data(m - 1).Frequency, data(0).Frequency, eps, DescFu) : cancel.ThrowIfCancellationRequested()

                    H(1, m) = Integrator(data(0).Frequency, data(m - 1).Frequency, eps, DescFu) : cancel.ThrowIfCancellationRequested()
                Next

                K = Matrix.ToeplitzMatrix(H, c)
            Else
                K = New Matrix(numFreq, numFreq)

                For m As Integer = 1 To numFreq
                    For n As Integer = 1 To numFreq
                        K(m, n) = Integrator(data(m - 1).Frequency, data(n - 1).Frequency, eps, DescFu)
                        cancel.ThrowIfCancellationRequested()
                    Next
                Next
            End If

            ' A(m, n) = K(m, n − 2) for n ≥ 3, so unknown n − 2 of K becomes unknown n of A.
            For m As Integer = 1 To A.Rows
                For n As Integer = 3 To A.Columns
                    A(m, n) = K(m, n - 2)
                Next
            Next

            ' Real part: column 2 becomes all ones, an offset equal for every frequency. Imaginary
            ' part: only column 1 is written, and only when fitInductivity is set.
            If (Not isImag) Then
                For q As Integer = 1 To A.Rows
                    A(q, 2) = 1.0
                Next
            Else
                If (fitInductivity) Then
                    ' для исследования времени затрачиваемого на расчет Im части - закомментировать
                    For q As Integer = 1 To A.Rows
                        ' Entry −2π·f, e.g. about −628.3 at 100 Hz, so the first unknown
                        ' contributes in proportion to angular frequency.
                        A(q, 1) = -2.0 * Math.PI * data(q - 1).Frequency
                    Next
                End If
            End If

            Return A
        End Function

        ''' <summary>
        ''' Создание матрицы M
        ''' </summary>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function CreateMatrix_M(ByVal data As ImpedanceValueReadOnlyCollection, ByVal eps As Double, ByVal derivative As DerivativeType, ByVal descFu As IBasisFunction, ByVal cancel As System.Threading.CancellationToken) As Matrix
            ' Same spacing test and Toeplitz shortcut as CreateMatrix_A, with entries from
            ' descFu's inner products; any value other than FirstOrder selects InnerProdRBF2. Z is
            ' copied into the lower-right block at the same two-slot offset as A's columns, and
            ' rows and columns 1–2 get no Z entries.
            Dim numFreq As Integer = data.Count
            Dim matM As New Matrix(numFreq + 2, numFreq + 2)

            Dim diffs = Statistics.Diffs(data.Select(Function(d) Math.Log(1.0 / d.Frequency)))
            Dim std As Double = Statistics.StdDev(diffs)
            Dim avg = diffs.Average()

            Dim Z As Matrix

            Dim Integrator As Func(Of Double, Double, Double, Double)
            If derivative = DerivativeType.FirstOrder Then
                Integrator = AddressOf descFu.InnerProdRBF
            Else
                Integrator = AddressOf descFu.InnerProdRBF2
            End If

            If (Math.Abs(std / avg) < 0.01) Then

                '!!!!! следующий вариант обустроен для ситуации pascal = pasHistory
                Dim H As New Matrix(1, numFreq)
                Dim c As New Matrix(numFreq, 1)

                For m As Integer = 1 To numFreq
                    c(m, 1) = Integrator(data(m - 1).Frequency, data(0).Frequency, eps) : cancel.ThrowIfCancellationRequested()

                    H(1, m) = Integrator(data(0).Frequency, data(m - 1).Frequency, eps) : cancel.ThrowIfCancellationRequested()
                Next

                Z = Matrix.ToeplitzMatrix(H, c)
            Else

                Z = New Matrix(numFreq, numFreq)

                For m As Integer = 1 To numFreq
                    For n As Integer = 1 To numFreq
                        Z(m, n) = Integrator(data(m - 1).Frequency, data(n - 1).Frequency, eps)
                        cancel.ThrowIfCancellationRequested()
                    Next
                Next
            End If

            For m As Integer = 3 To matM.Rows
                For n As Integer = 3 To matM.Columns
                    matM(m, n) = Z(m - 2, n - 2)
                Next
            Next

            Return matM
        End Function

        ''' <summary>
        ''' ½xᵀHx + g·x equals ‖Ax − p‖² + λ·xᵀMx minus the constant pᵀp, with p the real parts in
        ''' the row order of A; g is a row vector with one entry per column of A.
        ''' </summary>
        Public Shared Function CombineReal(ByVal A As Matrix, ByVal data As ImpedanceValueReadOnlyCollection, ByVal M As Matrix, ByVal lambda As Double, ByVal cancel As System.Threading.CancellationToken) As Tuple(Of Matrix, Matrix)

            Dim AtrAmatr As Matrix = MultiplyMatrixAlglib(A.Transpose, A, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim H As Matrix = 2.0 * (AtrAmatr + lambda * M)

            Dim p1 As Matrix = New Matrix(data.Count, 1)

            For i As Integer = 0 To data.Count - 1
                p1(i + 1, 1) = data(i).Real
            Next
            cancel.ThrowIfCancellationRequested()

            Dim g As Matrix
            g = -2.0 * p1.Transpose * A

            Return Tuple.Create(H, g)
        End Function

        ''' <summary>
        ''' Same objective as CombineReal, with the target p set to the negated imaginary parts.
        ''' </summary>
        Public Shared Function CombineImag(ByVal A As Matrix, ByVal data As ImpedanceValueReadOnlyCollection, ByVal M As Matrix, ByVal lambda As Double, ByVal cancel As System.Threading.CancellationToken) As Tuple(Of Matrix, Matrix)

            Dim AtrAmatr As Matrix = MultiplyMatrixAlglib(A.Transpose, A, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim H As Matrix = 2.0 * (AtrAmatr + lambda * M)

            Dim p2 As Matrix = New Matrix(data.Count, 1)

            For i As Integer = 0 To data.Count - 1
                p2(i + 1, 1) = -data(i).Imaginary
            Next
            cancel.ThrowIfCancellationRequested()

            Dim g As Matrix
            g = -2.0 * p2.Transpose * A

            Return Tuple.Create(H, g)
        End Function

        ''' <summary>
        ''' rmatrixgemm computes 1·A·B + 0·C with no transposes, so the buffer's starting contents
        ''' are ignored. The buffer is B.Columns × A.Rows, which fits the product because every
        ''' caller here passes Xᵀ and X, making both counts equal X's column count.
        ''' </summary>
        Private Shared Function MultiplyMatrixAlglib(ByVal A As Matrix, ByVal B As Matrix, ByVal cancel As System.Threading.CancellationToken) As Matrix
            ' alglib library
            ' C = A %*% B
            Dim Aalg(,) As Double = A.ToDoubleMatrix2()
            Dim Balg(,) As Double = B.ToDoubleMatrix2()
            Dim Calg(B.Columns - 1, A.Rows - 1) As Double
            alglib.rmatrixgemm(A.Rows, B.Columns, A.Columns, 1.0, Aalg, 0, 0, 0, Balg, 0, 0, 0, 0.0, Calg, 0, 0)

            Return New Matrix(Calg)
        End Function

        ''' <summary>
        ''' Passes one array as both operands with the first flagged transposed (op 1), so AᵀA is
        ''' formed without building a transpose.
        ''' </summary>
        Private Shared Function MultiplyMatrixTranspose(ByVal a As Matrix, ByVal cancel As System.Threading.CancellationToken) As Matrix
            'C = t(A) %*% A
            Dim Aalg(,) As Double = a.ToDoubleMatrix2()
            Dim Calg(a.Columns - 1, a.Columns - 1) As Double
            alglib.rmatrixgemm(a.Columns, a.Columns, a.Rows, 1.0, Aalg, 0, 0, 1, Aalg, 0, 0, 0, 0.0, Calg, 0, 0)

            Return New Matrix(Calg)
        End Function

        ''' <summary>
        ''' ½xᵀHx + g·x equals ½(‖A_re·x − p1‖² + ‖A_im·x − p2‖²) + λ·xᵀMx up to a constant. Against
        ''' CombineReal, the residuals carry half the weight while the penalty keeps λ.
        ''' </summary>
        Public Shared Function CombineComplex(ByVal A_re As Matrix, ByVal A_im As Matrix, ByVal data As ImpedanceValueReadOnlyCollection, ByVal M As Matrix, ByVal lambda As Double, ByVal cancel As System.Threading.CancellationToken) As Tuple(Of Matrix, Matrix)
            Dim numFreq As Integer = data.Count

            Dim p1 As New Matrix(numFreq, 1)
            Dim p2 As New Matrix(numFreq, 1)

            For n As Integer = 0 To numFreq - 1
                p1(n + 1, 1) = data(n).Real
                p2(n + 1, 1) = -data(n).Imaginary
            Next

            Dim lambda2 As Double = 2.0 * lambda

            Dim sw As Stopwatch = System.Diagnostics.Stopwatch.StartNew
            Dim AtrAmatr_re As Matrix = MultiplyMatrixAlglib(A_re.Transpose, A_re, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim AtrAmatr_im As Matrix = MultiplyMatrixAlglib(A_im.Transpose, A_im, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim H As Matrix = AtrAmatr_re + AtrAmatr_im + lambda2 * M
            cancel.ThrowIfCancellationRequested()

            Dim g As Matrix = -1.0 * (p2.Transpose * A_im + p1.Transpose * A_re)

            Return Tuple.Create(H, g)

        End Function

        ''' <summary>
        ''' Integrates φ(x)/(1 + a²e^{2x}) over the real line, with φ the basis function at second
        ''' argument 0 and a = 2π·freq_n/freq_m; the kernel tends to 1 as x → −∞ and to 0 as x → +∞.
        ''' </summary>
        Private Shared Function InnerIntegral_real(ByVal freq_n As Double, ByVal freq_m As Double, ByVal epsilon As Double, ByVal DescFu As IBasisFunction) As Double

            Dim result As Double = (New Integrator(2 * Math.PI * freq_n / freq_m, epsilon, Function(x, a, e) (1.0 / (1.0 + a * a * Math.Exp(2.0 * x)) * DescFu.IntegrationFunction(x, 0, e)))).GetResult()

            Return result

        End Function

        ''' <summary>
        ''' a/(e^{−x} + a²e^{x}) equals u/(1 + u²) with u = a·e^{x}; it vanishes at both ends and
        ''' peaks at 1/2 where u = 1.
        ''' </summary>
        Private Shared Function InnerIntegral_imag(ByVal freq_n As Double, ByVal freq_m As Double, ByVal epsilon As Double, ByVal DescFu As IBasisFunction) As Double

            Dim result As Double = (New Integrator(2 * Math.PI * freq_n / freq_m, epsilon, Function(x, a, e) (a / (1.0 / Math.Exp(x) + a * a * Math.Exp(x)) * DescFu.IntegrationFunction(x, 0, e)))).GetResult()

            Return result

        End Function

        ''' <summary>
        ''' Fixes a and eps so the ALGLIB callback only has to supply the abscissa.
        ''' </summary>
        Private Class Integrator
            Private ReadOnly a As Double
            Private ReadOnly eps As Double
            Private ReadOnly fu As Func(Of Double, Double, Double, Double)
            Public Sub New(ByVal a As Double, ByVal eps As Double, ByVal fu As Func(Of Double, Double, Double, Double))
                Me.a = a
                Me.eps = eps
                Me.fu = fu
            End Sub
            ''' <summary>
            ''' Substitution b = (1 − t)/t maps t in (0, 1] onto [0, ∞) with Jacobian 1/t², and
            ''' adding fu at −b folds in the negative half-line; e.g. t = 0.5 gives b = 1 with
            ''' weight 4.
            ''' </summary>
            Private Sub int_function_1_func(ByVal x As Double, ByVal xminusa As Double, ByVal bminusx As Double, ByRef y As Double, ByVal obj As Object)
                Dim b As Double = (1.0 - x) / x
                y = 1.0 / x ^ 2 * (fu.Invoke(b, a, eps) + fu.Invoke(-b, a, eps))

            End Sub
            ''' <summary>
            ''' Setup on [0, 1], integration and read-out must run in this order on the same state
            ''' object.
            ''' </summary>
            Public Function GetResult() As Double
                Dim result As Double
                Dim taskstate As alglib.autogkstate = Nothing
                Dim report As alglib.autogkreport = Nothing
                alglib.autogksmooth(0, 1, taskstate)
                alglib.autogkintegrate(taskstate, AddressOf int_function_1_func, Nothing)
                alglib.autogkresults(taskstate, result, report)
                Return result
            End Function
        End Class

    End Class
End Namespace
