' Estimates polarization and inductive behaviour from impedance data given as parallel arrays,
' with index 0 holding frequencies and index 2 imaginary parts.
Imports quasaNia.telnoVan.Fitting.LinearRegression

Namespace telnoVan.Impedance
	Public Module Misc
		''' <summary>
		''' With fewer than five usable points, returns (False, 0, 0). Otherwise it regresses −Z''
		''' against log10 f over the lowest frequencies, and a is the arctangent of the negated
		''' first regression coefficient.
		''' </summary>
		Public Function DeterminePolarization(ByVal data As Double()(), ByVal DeterminationPoints As Integer) As Tuple(Of Boolean, Double, Double)
			Dim Points As Integer = data(0).Count
			DeterminationPoints = Math.Min(DeterminationPoints, Points)
			If (DeterminationPoints < 5) Then _
				Return Tuple.Create(False, 0.0, 0.0)
			Dim Freqs As List(Of Double) = (From n In data(0) Order By n Take DeterminationPoints).ToList()
			Dim LogFreq As List(Of Double) = (From n In Freqs Select Math.Log10(n)).ToList()
			Dim MinImag As List(Of Double) = New List(Of Double)
			Dim l As List(Of Double) = data(0).ToList()
			For i As Integer = 0 To Freqs.Count - 1
				' IndexOf finds the first match, so repeated frequencies all read the imaginary
				' part of their first occurrence.
				MinImag.Add(-data(2)(l.IndexOf(Freqs(i))))
			Next
			Dim res(1) As Double
			GetRegression({LogFreq.ToArray(), MinImag.ToArray()}, res)
			Dim IsPolarizing As Boolean = res(0) < 0
			Dim a As Double = Math.Atan(-res(0))

			' R * C = -1/(w*Z'')
			Dim R As Double = -1 / (2 * Math.PI * data(0)(0) _
													 * data(2)(0))
			' R uses the first stored point, not the lowest frequency, and a zero Z'' there gives
			' an infinite R instead of an error.
			Return Tuple.Create(IsPolarizing, R, a)
		End Function

		Public Function DetermineInductivity(ByVal data As Double()()) As Tuple(Of Boolean, Double)
			Dim Points As Integer = data(0).Count
			' Among the 10 highest frequencies, more than two points with positive Z'' make it
			' inductive. The value is the average inductance Z''/(2π·f), e.g. 1.59e-6 for f=1000,
			' Z''=0.01, or 0 when no point qualifies.
			Dim Ind As List(Of Double) = (From n In data(0) Order By n Descending Take Math.Min(10, Points)).ToList()
			Dim l As List(Of Double) = data(0).ToList()
			Dim count As Integer = 0
			Dim ind_vals As New List(Of Double)
			For i As Integer = 0 To Ind.Count - 1
				Dim im = data(2)(l.IndexOf(Ind(i)))
				If im > 0 Then
					count += 1
					ind_vals.Add(im / (2 * Math.PI * Ind(i)))
				End If
			Next
			Return Tuple.Create(count > 2, If(ind_vals.Count > 0, ind_vals.Average(), 0.0))
		End Function
	End Module

End Namespace
