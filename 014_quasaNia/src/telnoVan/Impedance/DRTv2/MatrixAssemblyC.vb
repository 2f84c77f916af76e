Imports System.Threading
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan.MatrixOperations

Namespace telnoVan.Impedance.DRTv2
''' <summary>
''' Pairs the H and c terms of the quadratic problem.
''' </summary>
Friend Structure CombinedMatrizes
    Public ReadOnly H As Matrix
    Public ReadOnly c As Matrix
    Public Sub New(H As Matrix, c As Matrix)
        Me.H = H
        Me.c = c
    End Sub
End Structure
Friend Class MatrixAssemblyC

    ''' <summary>
    ''' Creates a matrix A so that the residuals r=A*g - Z_dat
    ''' where A is A_re or A_im (see on the notation above)
    ''' </summary>
    ''' <param name="data">the raw data of the measurement</param>
    ''' <param name="eps">the shape parameter (avg. FWHM)/FWHM_Coeff of the used basis function </param>
    ''' <param name="DescFu">the used basis function </param>
    ''' <returns>A</returns>
    ''' <remarks>isImag shows if an imaginary (A_im) or real (A_re) matrix is required. If 
    ''' fitInductivity = true was set in the settings, better use the method CreateFullMatrix_A
    ''' as the matrices that are created here must bre brginfully combined with other data and 
    ''' perhaps spice network data.
    ''' </remarks>
    Public Shared Function CreateMatrix_A(ByVal data As ImpedanceValueReadOnlyCollection,
                                   ByVal eps As Double,
                                   ByVal DescFu As Discretization.IBasisFunction,
                                   ByVal isImag As Boolean,
                                   ByVal fitInductivity As Boolean,
                                   ByVal fitCap As Boolean,
                                   ByVal cancel As CancellationToken) As Matrix

        'determine the correct size of the matrix
        Dim N = data.Count

        'determine the correct size of the matrix
        Dim M As New Matrix(N, N + 3)

        'check spacing of frequencies
        Dim diffs = Statistics.Diffs(From d In data Select Math.Log(1 / d.Frequency))
        ' Frequencies are compared on a log scale. The Abs below handles a negative mean, which
        ' occurs when frequencies rise and ln(1/f) therefore falls.
        Dim std As Double = Statistics.StdDev(diffs)
        Dim mean As Double = diffs.Average

        Dim inte As Func(Of Double, Double, Double, Discretization.IBasisFunction, Double)
        If isImag Then
            inte = AddressOf InnerIntegral_imag
        Else
            inte = AddressOf InnerIntegral_real
        End If

        Dim K As Matrix
        'if equally spaced, solution is a lot faster
        If Math.Abs(std / mean) < 1D / 100 Then
            Dim Col As New Matrix(1, N)
            Dim Row As New Matrix(N, 1)
            For kk As Integer = 1 To N
                Row(kk, 1) = inte.Invoke(data(kk - 1).Frequency, data.First.Frequency, eps, DescFu)
                ' Cancellation is checked after every integral, so assembly stops with
                ' OperationCanceledException part way through.
                cancel.ThrowIfCancellationRequested()
                Col(1, kk) = inte.Invoke(data.First.Frequency, data(kk - 1).Frequency, eps, DescFu)
                cancel.ThrowIfCancellationRequested()
            Next
            K = Matrix.ToeplitzMatrix(Col, Row)
        Else
            K = New Matrix(N, N)
            For n1 As Integer = 1 To N
                For m1 As Integer = 1 To N
                    K(n1, m1) = inte.Invoke(data(n1 - 1).Frequency, data(m1 - 1).Frequency, eps, DescFu)
                    cancel.ThrowIfCancellationRequested()
                Next
            Next


        End If
        ' Columns 1 to 3 are reserved: column 1 for inductance, column 2 for the real offset,
        ' column 3 for capacitance. The kernel fills columns 4 to N+3.
        For kk As Integer = 1 To M.Rows
            For mm As Integer = 4 To M.Columns
                M(kk, mm) = K(kk, mm - 3)
            Next
        Next

        'Set entries of the first two (1a, 1b) or three (2) columns:
        If Not isImag Then
            For m1 As Integer = 1 To M.Rows
                'Set the real part of the offset with the appropriate prefactor
                M(m1, 2) = 1.0
            Next

        Else
            'switch between possible equivalent circuits
            If fitInductivity Then
                For n1 As Integer = 1 To M.Rows
                    'Set the imaginary part of the inductivity with the appropriate prefactor
                    M(n1, 1) = -2 * Math.PI * data(n1 - 1).Frequency
                Next

            End If

            If fitCap Then
                For n1 As Integer = 1 To M.Rows
                    'Set the imaginary part of the capacitance with the appropriate prefactor
                    M(n1, 3) = 1 / (2 * Math.PI * data(n1 - 1).Frequency)
                Next
            End If

        End If

        Return M

    End Function

    ''' <summary>
    ''' Creates the full matrix A so that the residuals r=A*g - Z_dat
    ''' </summary>
    ''' <param name="data">the raw data of the measurement</param>
    ''' <param name="eps">the shape parameter (avg. FWHM)/FWHM_Coeff of the used basis function </param>
    ''' <param name="DescFu">the used basis function </param>
    ''' <returns>A</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateMatrix_M(ByVal data As ImpedanceValueReadOnlyCollection,
                                   ByVal eps As Double,
                                   ByVal derivative As DerivativeType,
                                   ByVal descFu As Discretization.IBasisFunction,
                                   ByVal cancel As CancellationToken) As Matrix

        'determine the correct size of the matrix
        Dim N = data.Count

        'determine the correct size of the matrix
        Dim M As New Matrix(N + 3, N + 3)

        'check spacing of frequencies
        Dim diffs = Statistics.Diffs(From d In data Select Math.Log(1 / d.Frequency))
        Dim std As Double = Statistics.StdDev(diffs)
        Dim mean As Double = diffs.Average

        Dim inte As Func(Of Double, Double, Double, Double)
        ' Any value other than NoDeriv selects the second-derivative product.
        If derivative = DerivativeType.FirstOrder Then
            inte = AddressOf descFu.InnerProdRBF
        Else
            inte = AddressOf descFu.InnerProdRBF2
        End If

        Dim K As Matrix
        'if equally spaced, solution is a lot faster
        If Math.Abs(std / mean) < 1D / 100 Then
            Dim Col As New Matrix(1, N)
            Dim Row As New Matrix(N, 1)
            For kk As Integer = 1 To N
                Row(kk, 1) = inte.Invoke(data(kk - 1).Frequency, data.First.Frequency, eps)
                cancel.ThrowIfCancellationRequested()
                Col(1, kk) = inte.Invoke(data.First.Frequency, data(kk - 1).Frequency, eps)
                cancel.ThrowIfCancellationRequested()
            Next
            K = Matrix.ToeplitzMatrix(Col, Row)
        Else
            K = New Matrix(N, N)
            For n1 As Integer = 1 To N
                For m1 As Integer = 1 To N
                    K(n1, m1) = inte(data(n1 - 1).Frequency, data(m1 - 1).Frequency, eps)
                    cancel.ThrowIfCancellationRequested()
                Next
            Next
        End If

        ' The first three rows and columns stay zero, so inductance, offset and capacitance are
        ' never penalised by the regularisation.
        For kk As Integer = 4 To M.Rows
            For mm As Integer = 4 To M.Columns
                M(kk, mm) = K(kk - 3, mm - 3)
            Next
        Next
        Return M

    End Function

    Public Shared Function CombineReal(A As Matrix, data As ImpedanceValueReadOnlyCollection, M As Matrix, lambda As Double) As Tuple(Of Matrix, Matrix)
        'combined matrix of the residual norm and the damping of the second derivative
        'H = transpose(A) * A + lambda*matrix_2deriv
        Dim ATA_plus_lambdaM As Matrix = MultiplyMatrixAlglib(A.Transpose, A)
        ' Minimising ½gᵀHg + c·g with these terms equals minimising |Ag - y|² + lambda·gᵀMg.
        Dim H As Matrix = 2 * (ATA_plus_lambdaM + lambda * M)
        'c = -2 * transpose(A_re) * y_re
        Dim c_re As New Matrix(data.Count, 1)

        For kk As Integer = 0 To data.Count - 1
            c_re(kk + 1, 1) = data(kk).Real
        Next
        Dim c As Matrix = -2 * c_re.Transpose * A
        Return Tuple.Create(H, c)
    End Function

    Public Shared Function CombineImag(A As Matrix, data As ImpedanceValueReadOnlyCollection, M As Matrix, lambda As Double) As Tuple(Of Matrix, Matrix)
        'combined matrix of the residual norm and the damping of the second derivative
        'H = transpose(A) * A + lambda*matrix_2deriv
        Dim ATA_plus_lambdaM As Matrix = MultiplyMatrixAlglib(A.Transpose, A)
        Dim H As Matrix = 2 * (ATA_plus_lambdaM + lambda * M)
        'c = -2 * transpose(A_im) * y_im
        Dim c_im As New Matrix(data.Count, 1)

        For kk As Integer = 0 To data.Count - 1
            ' The sign flip matches the positive imaginary kernel; CombineComplex must flip the
            ' same way.
            c_im(kk + 1, 1) = -data(kk).Imaginary
        Next
        Dim c As Matrix = -2 * c_im.Transpose * A
        Return Tuple.Create(H, c)
    End Function

    Private Shared Function MultiplyMatrixAlglib(A As Matrix, B As Matrix) As Matrix
        Dim A_array(,) As Double = A.ToDoubleMatrix2
        Dim B_array(,) As Double = B.ToDoubleMatrix2
        Dim C_array(B.Columns - 1, A.Rows - 1) As Double

        ' Beta is 0.0, so the initial contents of C_array do not enter the product. The 0 flags
        ' mean neither input is transposed.
        alglib.rmatrixgemm(A.Rows, B.Columns, A.Columns, 1.0, A_array, 0, 0, 0, B_array, 0, 0, 0, 0.0, C_array, 0, 0)

        Return New Matrix(C_array)
    End Function

    Public Shared Function CombineComplex(A_re As Matrix, A_im As Matrix, data As ImpedanceValueReadOnlyCollection, M As Matrix, lambda As Double) As Tuple(Of Matrix, Matrix)
        'combined matrix of the residual norm and the 2nd derivative
        'H = (A_re^T * A_re) + (A_im^T * A_im) + lambda * M

        'real and imaginary part of impedance data at each measurement point.
        Dim N As Integer = data.Count
        Dim y_re As New Matrix(N, 1)
        Dim y_im As New Matrix(N, 1)
        For kk As Integer = 0 To N - 1
            y_re(kk + 1, 1) = data(kk).Real
            'negative imaginary part as Z contains the opposite sign as well
            y_im(kk + 1, 1) = -data(kk).Imaginary
        Next

        'damping of the second derivative
        Dim lambda2 As Double = 2 * lambda

        'temporary variables for calculation speed improvement and reduction of memory allocations!
        Dim ATA_re As Matrix = MultiplyMatrixAlglib(A_re.Transpose, A_re)
        Dim ATA_im As Matrix = MultiplyMatrixAlglib(A_im.Transpose, A_im)
        ' With ½gᵀHg + c·g this minimises ½(|A_re g - y_re|² + |A_im g - y_im|²) + lambda·gᵀMg.
        ' That is why lambda is doubled here, whereas CombineReal doubles the whole H.
        Dim H As Matrix = ATA_re + ATA_im + lambda2 * M
        'c = -(transpose(y_im) * A_im + transpose(y_re) * A_re)
        Dim c As Matrix = -1 * (y_im.Transpose * A_im + y_re.Transpose * A_re)

        Return Tuple.Create(H, c)
    End Function

    ''' <summary>
    ''' The solution tor the inner integral res1
    ''' </summary>
    ''' <param name="freq_n"></param>
    ''' <param name="freq_m"></param>
    ''' <param name="epsilon"></param>
    ''' <param name="DescFu">The description function </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function InnerIntegral_real(freq_n As Double, freq_m As Double, epsilon As Double, DescFu As Discretization.IBasisFunction) As Double

        ' The frequency offset is carried by a, so the basis is evaluated centred at 0.
        Dim a As Double = 2 * Math.PI * freq_n / freq_m
        Return (New Integrator(a, epsilon, Function(x, am, e) 1 / (1 + am * am * Math.Exp(2 * x)) * DescFu.IntegrationFunction(x, 0, e))).GetResult

    End Function

    ''' <summary>
    ''' The solution tor the inner integral res1
    ''' </summary>
    ''' <param name="freq_n"></param>
    ''' <param name="freq_m"></param>
    ''' <param name="epsilon"></param>
    ''' <param name="DescFu">The description function </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Shared Function InnerIntegral_imag(freq_n As Double, freq_m As Double, epsilon As Double, DescFu As Discretization.IBasisFunction) As Double

        Dim a As Double = 2 * Math.PI * freq_n / freq_m
        ' This equals a·eˣ/(1 + a²e²ˣ), which is positive for every x.
        Return (New Integrator(a, epsilon, Function(x, am, e) am / (1 / Math.Exp(x) + am * am * Math.Exp(x)) * DescFu.IntegrationFunction(x, 0, e))).GetResult

    End Function

    ''' <summary>
    ''' Holds a and eps so that the ALGLIB callback, which passes only x, can reach them.
    ''' </summary>
    Private Class Integrator
        Private ReadOnly a As Double
        Private ReadOnly eps As Double
        Private ReadOnly fu As Func(Of Double, Double, Double, Double)
        Public Sub New(ByVal a As Double, ByVal eps As Double, fu As Func(Of Double, Double, Double, Double))
            Me.a = a
            Me.eps = eps
            Me.fu = fu
        End Sub

        Private Sub int_function_1_func(x As Double, xminusa As Double, bminusx As Double, ByRef y As Double, obj As Object)
            'transfer function for the variable substitution u = (1-x)/x
            y = 1 / x ^ 2 * (fu.Invoke((1 - x) / x, a, eps) + fu.Invoke(-(1 - x) / x, a, eps))
        End Sub

        Public Function GetResult() As Double
            Dim state As alglib.autogkstate = Nothing
            Dim resultValue As Double
            Dim report As alglib.autogkreport = Nothing

            'we want to integrate from u=0 to ∞, but using a finite a and b
            'will be easier. b=inf yields a slightly different transfer function
            'see int_function_1_func for details
            alglib.autogksmooth(0, 1D, state)
            alglib.autogkintegrate(state, AddressOf int_function_1_func, Nothing)
            alglib.autogkresults(state, resultValue, report)

            Return resultValue
        End Function
    End Class

End Class
End Namespace
