' Finds a root of a parameterised function by Newton iteration, with the slope taken by finite
' differences from modFittingGeneral. If the step never drops below the tolerance within the
' iteration limit, it throws NotConvergedException holding the last step and estimate.
' TestFunctions supplies objectives sharing one (X, Y, Index, p) signature. Some return a value to
' minimise over p, others a model-minus-Y residual with a loader for matching resource data.
Option Explicit On
Option Infer On

Namespace telnoVan.Fitting

	Public Class NotConvergedException
		Inherits Exception

		Public LastValue As Double
		Public LastStep As Double
	End Class

	Public Class Newton

		Public Shared Function FindRoot(ByVal func As Func(Of Double, Double(), Double), ByVal params As Double(), ByVal Start As Double, ByVal MaxIters As Integer, ByVal Tolerance As Double) As Double
			Dim Change As Double
			Dim RetVal As Double
			Dim Var1 As Double = Start
			Dim Var2 As Double = Start
			For i As Integer = 1 To MaxIters
				' Newton step f/f'. For f(x)=x^2-2 from 1: f=-1, f'≈2, Change≈-0.5, so Var2≈1.5.
				Change = func(Var1, params) / modFittingGeneral.GetDerivativeFinDif(func, Var1, params)
				Var2 = Var1 - Change
				' Convergence is judged on step size, not on the function value, and the
				' already-updated Var2 is returned.
				If (Math.Abs(Change) < Tolerance) Then
					RetVal = Var2
					GoTo finished
				End If
				Var1 = Var2
			Next
			' Also reached at once when MaxIters is below 1, with LastStep 0 and LastValue equal
			' to Start.
			Dim Ex As New NotConvergedException
			With Ex
				.LastStep = Change
				.LastValue = Var2
			End With
			Throw Ex
finished:
			Return RetVal
		End Function

	End Class

	Public Class TestFunctions

		''' <summary> function for the fit routine with the minimum at x=3 y=2</summary>
		Public Shared Function HimmelBlau(ByVal X() As Double, ByVal Y As Double, ByVal Index As Integer, ByVal p() As Double) As Double
			Dim x1, x2 As Double
			x1 = p(0)
			x2 = p(1)
			' At p=(3,2) both bracketed terms are zero, so the result is 0.
			Return Math.Sqrt((Math.Pow(x1 ^ 2 + x2 - 11, 2) + Math.Pow(x1 + x2 ^ 2 - 7, 2)))
		End Function

		''' <summary>kugeloberflaechefunktion zum testen der minimierungssoftware</summary> 
		Public Shared Function Sphere(ByVal X() As Double, ByVal Y As Double, ByVal Index As Integer, ByVal p() As Double) As Double
			Dim a As Double = 0
			For i As Integer = 0 To p.Count - 1
				a += p(i) * p(i) 'hier erhöht sich die abweichung im quadrat
			Next
			Return a
		End Function

		Public Shared Function Rosenbrock(ByVal X() As Double, ByVal Y As Double, ByVal Index As Integer, ByVal p() As Double) As Double
			Dim a As Double = 0
			' Sums over adjacent pairs, so p needs at least two entries. The minimum 0 is at all
			' ones.
			For i As Integer = 0 To p.Count - 2
				a += 100 * Math.Pow(p(i + 1) - (p(i) ^ 2), 2) + Math.Pow(p(i) - 1, 2)
			Next
			Return a
		End Function

		Public Shared Function Chwirut2(ByVal X() As Double, ByVal Y As Double, ByVal Index As Integer, ByVal p() As Double) As Double
			Return Math.Exp(-p(0) * X(0)) / (p(1) + p(2) * X(0)) - Y
		End Function
		Public Shared Function Chwirut2Data() As Double()()
			Dim retval As Double()() = FileHandling.TabbedImport.TabbedDataToDouble(My.Resources.Chwirut2, vbTab, 2)
			' Puts the imported columns in reverse order.
			Return New Double()() {retval(1), retval(0)}
		End Function

		Public Shared Function Eckerle4(ByVal X() As Double, ByVal Y As Double, ByVal Index As Integer, ByVal p() As Double) As Double
			Return (p(0) / p(1)) * Math.Exp(-Math.Pow(X(0) - p(2), 2) / (2 * Math.Pow(p(1), 2))) - Y
		End Function
		Public Shared Function Eckerle4Data() As Double()()
			Dim retval As Double()() = FileHandling.TabbedImport.TabbedDataToDouble(My.Resources.Eckerle4, vbTab, 2)
			Return New Double()() {retval(1), retval(0)}
		End Function

	End Class

End Namespace
