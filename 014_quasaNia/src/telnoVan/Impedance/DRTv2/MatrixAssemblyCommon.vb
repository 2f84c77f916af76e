' Turns a kernel matrix A, a penalty matrix M and measured impedance values into the Hessian H and
' linear term g of a regularized least-squares problem, returned together as CombinedMatrizes.
' CombineReal and CombineImag each fit one part of the spectrum, and CombineComplex fits both at
' once. All three get AᵀA from the private ALGLIB multiply. InnerIntegral_Real and
' InnerIntegral_Imag are public and compute single kernel entries, each integrating a basis
' function times a relaxation kernel over the whole real line through the nested Integrator.
Namespace telnoVan.Impedance.DRTv2
    Friend Class MatrixAssemblyCommon
        ''' <summary>
        ''' ½xᵀHx + g·x equals ‖Ax − p‖² + λ·xᵀMx less the constant pᵀp, where p holds the real
        ''' parts in the row order of A.
        ''' </summary>
        Public Shared Function CombineReal(ByVal A As telnoVan.MatrixOperations.Matrix, ByVal data As ImpedanceValueReadOnlyCollection, ByVal M As telnoVan.MatrixOperations.Matrix, ByVal lambda As Double, ByVal cancel As System.Threading.CancellationToken) As CombinedMatrizes

            Dim AtrAmatr As telnoVan.MatrixOperations.Matrix = MultiplyMatrixAlglib(A.Transpose, A, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim H As telnoVan.MatrixOperations.Matrix = 2.0 * (AtrAmatr + lambda * M)

            Dim p1 As New telnoVan.MatrixOperations.Matrix(data.Count, 1)

            For i As Integer = 0 To data.Count - 1
                p1(i + 1, 1) = data(i).Real
            Next
            cancel.ThrowIfCancellationRequested()

            Dim g As telnoVan.MatrixOperations.Matrix
            g = -2.0 * p1.Transpose * A

            Return New CombinedMatrizes(H, g)
        End Function

        ''' <summary>
        ''' Same objective, with p built from the negated imaginary parts.
        ''' </summary>
        Public Shared Function CombineImag(ByVal A As telnoVan.MatrixOperations.Matrix, ByVal data As ImpedanceValueReadOnlyCollection, ByVal M As telnoVan.MatrixOperations.Matrix, ByVal lambda As Double, ByVal cancel As System.Threading.CancellationToken) As CombinedMatrizes

            Dim AtrAmatr As telnoVan.MatrixOperations.Matrix = MultiplyMatrixAlglib(A.Transpose, A, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim H As telnoVan.MatrixOperations.Matrix = 2.0 * (AtrAmatr + lambda * M)

            Dim p2 As New telnoVan.MatrixOperations.Matrix(data.Count, 1)

            For i As Integer = 0 To data.Count - 1
                p2(i + 1, 1) = -data(i).Imaginary
            Next
            cancel.ThrowIfCancellationRequested()

            Dim g As telnoVan.MatrixOperations.Matrix
            g = -2.0 * p2.Transpose * A

            Return New CombinedMatrizes(H, g)
        End Function

        ''' <summary>
        ''' rmatrixgemm computes 1·A·B + 0·C with no transposes. The buffer is B.Columns × A.Rows
        ''' and fits the product because every caller here passes Xᵀ and X, which makes both counts
        ''' equal X's column count.
        ''' </summary>
        Private Shared Function MultiplyMatrixAlglib(ByVal A As telnoVan.MatrixOperations.Matrix, ByVal B As telnoVan.MatrixOperations.Matrix, ByVal cancel As System.Threading.CancellationToken) As telnoVan.MatrixOperations.Matrix
            ' alglib library
            ' C = A %*% B
            Dim Aalg(,) As Double = A.ToDoubleMatrix2()
            Dim Balg(,) As Double = B.ToDoubleMatrix2()
            Dim Calg(B.Columns - 1, A.Rows - 1) As Double
            alglib.rmatrixgemm(A.Rows, B.Columns, A.Columns, 1.0, Aalg, 0, 0, 0, Balg, 0, 0, 0, 0.0, Calg, 0, 0)

            Return New telnoVan.MatrixOperations.Matrix(Calg)
        End Function

        ''' <summary>
        ''' Operand one is flagged transposed (op 1), with m = n = a.Columns and the inner dimension
        ''' a.Rows, so one array yields AᵀA.
        ''' </summary>
        Private Shared Function MultiplyMatrixTranspose(ByVal a As telnoVan.MatrixOperations.Matrix, ByVal cancel As System.Threading.CancellationToken) As telnoVan.MatrixOperations.Matrix
            'C = t(A) %*% A
            Dim Aalg(,) As Double = a.ToDoubleMatrix2()
            Dim Calg(a.Columns - 1, a.Columns - 1) As Double
            alglib.rmatrixgemm(a.Columns, a.Columns, a.Rows, 1.0, Aalg, 0, 0, 1, Aalg, 0, 0, 0, 0.0, Calg, 0, 0)

            Return New telnoVan.MatrixOperations.Matrix(Calg)
        End Function

        ''' <summary>
        ''' Summing both Gram matrices and using 2λ without doubling the rest makes ½xᵀHx + g·x
        ''' equal ½(‖A_re·x − p1‖² + ‖A_im·x − p2‖²) + λ·xᵀMx up to a constant. Both matrices need
        ''' data in their row order and the same column count as M.
        ''' </summary>
        Public Shared Function CombineComplex(ByVal A_re As telnoVan.MatrixOperations.Matrix, ByVal A_im As telnoVan.MatrixOperations.Matrix, ByVal data As ImpedanceValueReadOnlyCollection, ByVal M As telnoVan.MatrixOperations.Matrix, ByVal lambda As Double, ByVal cancel As System.Threading.CancellationToken) As CombinedMatrizes
            Dim numFreq As Integer = data.Count

            Dim p1 As New telnoVan.MatrixOperations.Matrix(numFreq, 1)
            Dim p2 As New telnoVan.MatrixOperations.Matrix(numFreq, 1)

            For n As Integer = 0 To numFreq - 1
                p1(n + 1, 1) = data(n).Real
                p2(n + 1, 1) = -data(n).Imaginary
            Next

            Dim lambda2 As Double = 2.0 * lambda

            Dim AtrAmatr_re As telnoVan.MatrixOperations.Matrix = MultiplyMatrixAlglib(A_re.Transpose, A_re, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim AtrAmatr_im As telnoVan.MatrixOperations.Matrix = MultiplyMatrixAlglib(A_im.Transpose, A_im, cancel)
            cancel.ThrowIfCancellationRequested()

            Dim H As telnoVan.MatrixOperations.Matrix = AtrAmatr_re + AtrAmatr_im + lambda2 * M
            cancel.ThrowIfCancellationRequested()

            Dim g As telnoVan.MatrixOperations.Matrix = -1.0 * (p2.Transpose * A_im + p1.Transpose * A_re)

            Return New CombinedMatrizes(H, g)
        End Function

        ''' <summary>
        ''' Integrates φ(x)/(1 + a²e^{2x}) with a = 2π·freq_n/freq_m. For example, equal frequencies
        ''' give a = 2π ≈ 6.283, so the kernel falls to one half at x = −ln a ≈ −1.84.
        ''' </summary>
        Public Shared Function InnerIntegral_Real(ByVal freq_n As Double, ByVal freq_m As Double, ByVal epsilon As Double, ByVal DescFu As Discretization.IBasisFunction) As Double

            Dim result As Double = (New Integrator(2 * Math.PI * freq_n / freq_m, epsilon, Function(x, a, e) (1.0 / (1.0 + a * a * Math.Exp(2.0 * x)) * DescFu.IntegrationFunction(x, 0, e)))).GetResult()

            Return result

        End Function

        ''' <summary>
        ''' The kernel equals u/(1 + u²) with u = a·e^{x}; it vanishes at both ends and peaks at 1/2
        ''' where u = 1.
        ''' </summary>
        Public Shared Function InnerIntegral_Imag(ByVal freq_n As Double, ByVal freq_m As Double, ByVal epsilon As Double, ByVal DescFu As Discretization.IBasisFunction) As Double

            Dim result As Double = (New Integrator(2 * Math.PI * freq_n / freq_m, epsilon, Function(x, a, e) (a / (1.0 / Math.Exp(x) + a * a * Math.Exp(x)) * DescFu.IntegrationFunction(x, 0, e)))).GetResult()

            Return result

        End Function

        ''' <summary>
        ''' Holds a and eps fixed so the ALGLIB callback only has to supply the abscissa.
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
            ''' Maps t in (0, 1] to b = (1 − t)/t in [0, ∞), and 1/t² is the Jacobian. Summing fu at
            ''' b and −b folds the negative half-line onto the same interval; at t = 0.25, b = 3 and
            ''' the weight is 16.
            ''' </summary>
            Private Sub int_function_1_func(ByVal x As Double, ByVal xminusa As Double, ByVal bminusx As Double, ByRef y As Double, ByVal obj As Object)
                Dim b As Double = (1.0 - x) / x
                Dim x2 As Double = x * x
                y = 1.0 / x2 * (fu.Invoke(b, a, eps) + fu.Invoke(-b, a, eps))
            End Sub
            ''' <summary>
            ''' Setup on [0, 1], integration and result read-out must run in this order on one state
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
