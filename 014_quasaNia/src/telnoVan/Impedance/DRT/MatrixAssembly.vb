' Builds the matrices of a regularized least-squares fit of impedance data to a distribution over
' basis functions, in the quadratic form 0.5xᵀHx + cᵀx that DRT_LM.DoLM minimizes. CreateMatrix_A
' maps the coefficient vector to real or imaginary impedance at each frequency, and CreateMatrix_M
' gives the penalty matrix. CombineReal or CombineComplex then merge these with the measured
' values into H and cᵀ. Both builders share one column layout: column 1 is an inductance term,
' column 2 a constant resistance, and columns 3 onward one basis weight per frequency. Entries
' come from integrals over the whole real line, computed with alglib.
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.Impedance.DRT.Discretization
Imports quasaNia.telnoVan.MatrixOperations

Namespace telnoVan.Impedance.DRT
	Public Class MatrixAssembly

		''' <summary>
		''' Returns a Count×(Count+2) matrix whose row i is the model value at Freqs(i-1). With
		''' isImag false, column 2 is 1 and column 1 stays 0. With isImag true, column 2 stays 0 and
		''' column 1 holds -2πf only when DoInductivity is set.
		''' </summary>
		Public Shared Function CreateMatrix_A(ByVal Freqs As Double(), ByVal eps As Double, ByVal DescFu As IBasisFunction, ByVal isImag As Boolean, ByVal DoInductivity As Boolean) As Matrix
			Dim Count As Integer = Freqs.Count
			Dim A As Matrix = New Matrix(Count, Count + 2)

			Dim FreqDiffs As List(Of Double) = Statistics.Diffs(From n In Freqs Select Math.Log(1 / n))
			Dim Std As Double = Statistics.StdDev(FreqDiffs)
			Dim Median As Double = FreqDiffs.Average()

			Dim xy As Matrix
			Dim InnerIntegral As Func(Of Double, Double, Double, IBasisFunction, Double)
			If isImag Then
				InnerIntegral = AddressOf InnerIntegral_imag
			Else
				InnerIntegral = AddressOf InnerIntegral_real
			End If
			' When the steps of ln(1/f) vary by less than 1% of their mean, the grid counts as
			' log-equidistant. The integrals below depend on freq_n/freq_m only, so entries then
			' depend only on n−m. The Toeplitz matrix built from the first column and first row
			' replaces Count² integrations with 2·Count.
			If Math.Abs(Std / Median) < 1.0E-2 Then
				' equidistant case
				Dim Rows As Matrix = New Matrix(1, Count)
				Dim Cols As Matrix = New Matrix(Count, 1)
				For n As Integer = 1 To Count
					' integrate_a-^(infinity) e^(i*w*t_j) * integrate_0^(infinity) e^(-s*w*tau) * gamma(tau) dtau dt_j
					Cols(n, 1) = InnerIntegral(Freqs(n - 1), Freqs(0), eps, DescFu)
					Rows(1, n) = InnerIntegral(Freqs(0), Freqs(n - 1), eps, DescFu)
				Next
				xy = Matrix.ToeplitzMatrix(Rows, Cols)
			Else
				xy = New Matrix(Count, Count)
				For n As Integer = 1 To Count
					For m As Integer = 1 To Count
						' integrate_a-^(infinity) e^(i*w*t_j) * integrate_0^(infinity) e^(-s*w*tau) * gamma(tau) dtau dt_j
						xy(n, m) = (InnerIntegral(Freqs(n - 1), Freqs(m - 1), eps, DescFu))
					Next
				Next
			End If

			For i As Integer = 1 To A.Rows
				For j As Integer = 3 To A.Columns
					A(i, j) = xy(i, j - 2)
				Next
			Next

			If Not isImag Then
				For i As Integer = 1 To A.Rows
					A(i, 2) = 1
				Next
			Else
				If (DoInductivity) Then
					For i As Integer = 1 To A.Rows
						A(i, 1) = -2 * Math.PI * Freqs(i - 1)
					Next
				End If
			End If

			Return A
		End Function

		''' <summary>
		''' Uses the same grid test and Toeplitz shortcut as CreateMatrix_A, but with the basis
		''' function's own inner products for the first or second derivative. The first two rows and
		''' columns stay zero, so the inductance and resistance coefficients are not penalized.
		''' </summary>
		Public Shared Function CreateMatrix_M(ByVal Freqs As Double(), ByVal eps As Double, ByVal Derivative As DRT.enDerivative, ByVal DescFu As IBasisFunction) As Matrix
			Dim Count As Integer = Freqs.Count
			Dim M As Matrix = New Matrix(Count + 2, Count + 2)

			Dim FreqDiffs As List(Of Double) = Statistics.Diffs(From n In Freqs Select Math.Log(1 / n))
			Dim Std As Double = Statistics.StdDev(FreqDiffs)
			Dim Median As Double = FreqDiffs.Average()

			Dim xy As Matrix
			Dim InnerIntegral As Func(Of Double, Double, Double, Double)
			If Derivative = DRT.enDerivative.FirstOrder Then
				InnerIntegral = AddressOf DescFu.InnerProdRBF
			Else
				InnerIntegral = AddressOf DescFu.InnerProdRBF2
			End If
			' InnerIntegral = Freq_m^(-1) * integrate_a-^(infinity) e^(i*w*t_j) * integrate_0^(infinity) e^(-s*w*tau) * gamma(tau) dtau dt_j
			If Math.Abs(Std / Median) < 1.0E-2 Then
				' equidistant case
				Dim Rows As Matrix = New Matrix(1, Count)
				Dim Cols As Matrix = New Matrix(Count, 1)
				For n As Integer = 1 To Count
					' xy(n,m)= integrate_0^(infinity) e^(-s*w*tau) * gamma(tau) dtau 
					Cols(n, 1) = InnerIntegral(Freqs(n - 1), Freqs(0), eps)
					Rows(1, n) = InnerIntegral(Freqs(0), Freqs(n - 1), eps)
				Next
				xy = Matrix.ToeplitzMatrix(Rows, Cols)
			Else
				xy = New Matrix(Count, Count)
				For n As Integer = 1 To Count
					For k As Integer = 1 To Count
						' xy(n,m)= integrate_0^(infinity) e^(-s*w*tau) * gamma(tau) dtau 
						xy(n, k) = (InnerIntegral(Freqs(n - 1), Freqs(k - 1), eps))
					Next
				Next
			End If

			For j As Integer = 3 To M.Rows
				For k As Integer = 3 To M.Columns
					M(j, k) = xy(j - 2, k - 2)
				Next
			Next

			Return M
		End Function

		Public Shared Function CombineReal(A As Matrix, Real As Double(), M As Matrix, Lambda As Double) As Tuple(Of Matrix, Matrix)

			' H = 2(AᵀA + λM) and cᵀ = −2gᵀA make 0.5xᵀHx + cᵀx equal ‖Ax − g‖² + λxᵀMx minus the
			' constant gᵀg.
			Dim ATA As Matrix = MultiplyMatrixAlglib(A.Transpose(), A)
			Dim Ht As Matrix = (2 * (ATA + Lambda * M))
			Dim g_real As New Matrix(Real.Length, 1)
			g_real.MatrixColumn(1) = Real
			Dim _cT As Matrix = -2 * g_real.Transpose() * A
			Return Tuple.Create(Ht, _cT)
		End Function


		''' <summary>
		''' Callers pass Xᵀ and X, so the product is square with X.Columns on each side, and the
		''' result buffer matches rmatrixgemm's A.Rows×B.Columns output.
		''' </summary>
		Private Shared Function MultiplyMatrixAlglib(ByVal A As Matrix, ByVal B As Matrix) As Matrix
			Dim matA As Double(,) = A.ToDoubleMatrix2()
			Dim matB As Double(,) = B.ToDoubleMatrix2()
			Dim matC As Double(,) = New Double(B.Columns - 1, A.Rows - 1) {}

			alglib.rmatrixgemm(A.Rows, B.Columns, A.Columns, 1.0, matA, 0, 0, 0, matB, 0, 0, 0, 0.0, matC, 0, 0)

			Return New Matrix(matC)
		End Function

		Public Shared Function CombineComplex(ByVal A_re As Matrix, ByVal A_im As Matrix, ByVal real As Double(), ByVal Imag As Double(), ByVal M As Matrix, ByVal lambda As Double) As Tuple(Of Matrix, Matrix)
			Dim g_real As New Matrix(real.Length, 1)
			g_real.MatrixColumn(1) = real
			Dim g_imag As New Matrix(Imag.Length, 1)
			g_imag.MatrixColumn(1) = Imag
			Dim _2lambda As Double = (2 * lambda)

			Dim __Ht As Matrix = MultiplyMatrixAlglib(A_re.Transpose(), A_re)
			Dim __A As Matrix = MultiplyMatrixAlglib(A_im.Transpose(), A_im)

			' H = A_reᵀA_re + A_imᵀA_im + 2λM and cᵀ = −(g_reᵀA_re + g_imᵀA_im). With these,
			' 0.5xᵀHx + cᵀx is half the summed squared residuals of both parts plus λxᵀMx, up to a
			' constant.
			Dim Ht As Matrix = (__Ht + __A + _2lambda * M)

			Dim _cT As Matrix = -1 * (g_imag.Transpose() * A_im + g_real.Transpose() * A_re)

			Return Tuple.Create(Ht, _cT)
		End Function

		''' <summary>
		''' Integrates φ(x)/(1 + a²e^{2x}) over the whole real line, with a = 2π·freq_n/freq_m and φ
		''' taken from the basis function's IntegrationFunction.
		''' </summary>
		Private Shared Function InnerIntegral_real(freq_n As Double, freq_m As Double, epsilon As Double, DescFu As IBasisFunction) As Double
			Dim g As New Func(Of Double, Double, Double, Double)(
				Function(x As Double, a As Double, e As Double)
					Return 1 / (1 + a * a * Math.Exp(2 * x)) _
									  * DescFu.IntegrationFunction(x, 0, e)
				End Function)
			Dim gaussint As New Integrator(6.283185307179586 * freq_n / freq_m, epsilon, g)
			Return gaussint.GetResult()
		End Function

		''' <summary>
		''' The kernel a/(e^{−x} + a²e^{x}) equals a·e^{x}/(1 + a²e^{2x}), the imaginary counterpart
		''' of the real kernel.
		''' </summary>
		Private Shared Function InnerIntegral_imag(ByVal freq_n As Double, ByVal freq_m As Double, ByVal epsilon As Double, ByVal DescFu As IBasisFunction) As Double
			Dim g As New Func(Of Double, Double, Double, Double)(
				Function(x As Double, a As Double, e As Double)
					Return (a / (1 / Math.Exp(x) + a * a * Math.Exp(x))) _
									  * DescFu.IntegrationFunction(x, 0, e)
				End Function)
			Dim gaussint As New Integrator(6.283185307179586 * freq_n / freq_m, epsilon, g)
			Return gaussint.GetResult()
		End Function

		''' <summary>
		''' Holds the scale a and the value eps passed to the integrand, and integrates the
		''' integrand over (−∞, ∞) with alglib's adaptive Gauss–Kronrod routine.
		''' </summary>
		Private Class Integrator

			Private a As Double
			Private eps As Double
			Private fu As Func(Of Double, Double, Double, Double)

			Public Sub New(a As Double, eps As Double, fu As Func(Of Double, Double, Double, Double))
				Me.a = a
				Me.eps = eps
				Me.fu = fu
			End Sub

			''' <summary>
			''' Substituting x = (1−t)/t maps t in (0,1] onto [0,∞) with |dx| = dt/t², and adding
			''' the mirrored point covers (−∞,0]. For example, t = 0.5 evaluates fu at ±1 with
			''' weight 4. The integrand must decay fast enough for the sum to stay finite as t→0.
			''' </summary>
			Private Sub int_function_1_func(ByVal x As Double, ByVal xminusa As Double, ByVal bminusx As Double, ByRef y As Double, ByVal obj As Object)
				' Integration function. y=1/x^2 *(fu((1-x)/x) + fu(-(1-x)/x))
				y = 1.0 / x ^ 2 * (fu.Invoke(((1 - x) / x), a, eps) + fu.Invoke(-(1 - x) / x, a, eps))
			End Sub

			Public Function GetResult() As Double
				' autogksmooth sets up the state for the interval [0,1] and must come before
				' autogkintegrate; autogkresults then reads the value out.
				Dim state As alglib.autogkstate = Nothing
				Dim result As Double
				Dim rep As alglib.autogkreport = Nothing

				' Integrate
				alglib.autogksmooth(0, 1, state)
				alglib.autogkintegrate(state, AddressOf int_function_1_func, Nothing)
				alglib.autogkresults(state, result, rep)
				Return result
			End Function
		End Class
	End Class
End Namespace
