Imports quasaNia.telnoVan.MatrixOperations

Namespace telnoVan.Impedance.DRT
	Public Class DRT_LM

		''' <summary>
		''' Evaluates 0.5·xᵀAx + c·x. c is read as a 1×N row, and x needs at least A.Rows and
		''' A.Columns entries.
		''' </summary>
		Private Shared Function GetValue(ByVal A As Matrix, ByVal c As Matrix, ByVal x As Double()) As Double
			Dim f As Double = 0
			For i As Integer = 1 To A.Rows
				For j As Integer = 1 To A.Columns
					Dim xi As Double = x(i - 1)
					Dim xj As Double = x(j - 1)
					Dim Aij As Double = A(i, j)
					f += Aij * xi * xj
				Next
			Next
			f *= 0.5

			For i As Integer = 1 To c.Columns
				f += c(1, i) * x(i - 1)
			Next

			Return f
		End Function

		''' <summary>
		''' Builds 0.5(A + Aᵀ) with the damping factor added on the diagonal, so a larger factor gives a
		''' shorter step. c and x are not used here.
		''' </summary>
		Private Shared Function GetInvHesseMatrix(ByVal A As Matrix, c As Matrix, ByVal x As Double(), factor As Double) As Matrix
			Dim m As Matrix = New Matrix(A.Rows, A.Columns)
			For i As Integer = 1 To A.Rows
				For j As Integer = 1 To A.Columns
					m(i, j) = 0.5 * (A(i, j) + A(j, i))
					If i = j Then m(i, j) += factor
				Next
			Next

			Return Matrix.Inverse(m)
		End Function

		''' <summary>
		''' Returns 0.5(A + Aᵀ)x + cᵀ as an N×1 column, matching the layout of the inverse it is
		''' multiplied with.
		''' </summary>
		Private Shared Function GetGradient(ByVal A As Matrix, ByVal c As Matrix, ByVal x As Double()) As Matrix
			Dim g As Matrix = New Matrix(A.Rows, 1)
			For i As Integer = 1 To A.Rows
				Dim sum As Double = 0
				For j As Integer = 1 To A.Columns
					sum += A(i, j) * x(j - 1)
				Next
				For j As Integer = 1 To A.Rows
					sum += A(j, i) * x(j - 1)
				Next
				sum *= 0.5
				sum += c(1, i)

				g(i, 1) = sum
			Next

			Return g
		End Function

		''' <summary>
		''' Returns x of matrix so that 0.5x^TAx + c^Tx -> min.
		''' </summary>
		''' <param name="A">Multplication matrix</param>
		''' <param name="c">Offset vector</param>
		''' <param name="initial">Starting point for optimization</param>
		''' <param name="MaxIters">Maximum number of iterations</param>
		''' <param name="Tolerance">Tolerance for termination criterion</param>
		''' <returns>If the algorithm converged return the result. Otherwise return nothing.</returns>
		Public Shared Function DoLM(ByVal A As Matrix, ByVal c As Matrix, ByVal initial As Double(), ByVal MaxIters As Integer, ByVal Tolerance As Double) As Double()
			Dim N As Integer = initial.Count
			' Works on a copy so the caller's initial array is left unchanged.
			Dim x As Double() = New Double(N - 1) {}
			initial.CopyTo(x, 0)

			Dim converged As Boolean = False
			Dim iters As Integer = 0
			Dim iters2 As Integer = 0
			Dim factor = 0.01

			Dim lastfc = GetValue(A, c, x)

			Do

				Dim invhesse As Matrix = GetInvHesseMatrix(A, c, x, factor)
				If invhesse Is Nothing Then
					'Oops, matrix not invertible: Reciprocal condition number was below machine epsilon.
					Return Nothing
				End If
				Dim Grad As Matrix = GetGradient(A, c, x)

				Dim d As Matrix = invhesse * Grad
				Dim Unstable As Boolean = False
				Dim prev As Double() = CType(x.Clone(), Double())
				For i As Integer = 0 To N - 1
					' Clamping right after the step keeps every value non-negative.
					x(i) -= d(i + 1, 1)
					If x(i) < 0 Then x(i) = 0.0
				Next

				Dim fc As Double = If(Unstable, Double.PositiveInfinity, DRT_LM.GetValue(A, c, x))

				' On an accepted step, damping drops tenfold, and the run counts as converged once
				' the decrease falls below Tolerance.
				If fc < lastfc Then
					iters += 1
					factor /= 10
					If Math.Abs(fc - lastfc) < Tolerance Then converged = True
					lastfc = fc
				Else
					' On a rejected step, the previous point is restored and damping rises fivefold.
					For j As Integer = 0 To N - 1
						x(j) = prev(j)
					Next
					factor *= 5
				End If
				' Counts accepted and rejected steps alike, so MaxIters bounds the total.
				iters2 += 1

			Loop While (Not converged AndAlso iters2 < MaxIters)

			Return x
		End Function
	End Class

End Namespace
