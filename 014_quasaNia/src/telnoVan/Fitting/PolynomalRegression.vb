Option Explicit On
Option Infer On

Imports quasania.telnoVan.MatrixOperations

Namespace telnoVan.Fitting

	''' <summary>
	''' class for Polynomal regression
	''' </summary>
	''' <remarks></remarks>
	Public Class PolynomalRegression

		''' <summary> returns the sum^grade of the data
		''' </summary>
		''' <param name="data">data</param>
		''' <param name="potenz">grade</param>
		''' <param name="xory">x or y</param>
		''' <returns>sum of data</returns>
		Private Shared Function datacount(ByVal data As Double()(), ByVal potenz As Integer, ByVal xory As Boolean) As Double
			' With potenz 0 each term is 1, as 0 ^ 0 is 1 here, so the sum is the point count.
			Dim sum As Double = 0
			For i As Integer = 0 To data(0).Count - 1
				If xory = True Then
					sum += data(0)(i) ^ potenz
				Else
					sum += data(0)(i) ^ potenz * data(1)(i)
				End If
			Next
			Return sum
		End Function

		''' <summary> Calculates Polynomal fit of given grade for the data array
		''' </summary>
		''' <param name="data">Array with x-values as first item and y-values as second item</param>
		''' <param name="Grade">Grade of polynomal</param>
		''' <returns>returns array with factors for the grades beginning with grade 0</returns>
		Public Shared Function PolynomalFit(ByVal data()() As Double, ByVal Grade As Integer) As Double()
			Dim my As New telnoVan.MatrixOperations.Matrix(Grade + 1, Grade + 1)
			Dim c As New telnoVan.MatrixOperations.Matrix(Grade + 1, 1)
			For i As Integer = 1 To my.Columns
				For j As Integer = 1 To my.Rows
					' Builds the normal equations: entry (j, i) is the sum of x^(i + j - 2) and
					' c(j) the sum of x^(j - 1) * y, filled once in the first column pass. For
					' points (0,1) and (1,3) at Grade 1 the system is [2 1; 1 1] a = [4 3], giving
					' 1 + 2x. Fewer than Grade + 1 distinct x values make the matrix singular.
					my(j, i) = datacount(data, (i - 1) + (j - 1), True)
					If i = 1 Then
						c(j, 1) = datacount(data, j - 1, False)
					End If
				Next
			Next
			Dim x As telnoVan.MatrixOperations.Matrix = telnoVan.MatrixOperations.Matrix.GaussJordan(my, c)
			Dim retval(Grade) As Double
			For i As Integer = 0 To Grade
				' The matrix is indexed from 1, the result from 0.
				retval(i) = x(i + 1, 1)
			Next
			Return retval
		End Function

		''' <summary>Given three (x1,y1),( x2,y2), and ( x3,y3) points, 
		''' calculation of A,B, and C factors of a quadratic equation 
		''' y = Ax2 + Bx + C
		''' </summary>
		''' <param name="x1">Abzisse 1</param>
		''' <param name="y1">Ordinate 1</param>
		''' <param name="x2">Abzisse 2</param>
		''' <param name="y2">Ordinate 2</param>
		''' <param name="x3">Abzisse 3</param>
		''' <param name="y3">Ordinate 3</param>
		''' <returns>array with A,B,C values</returns>
		''' GIVEN THREE POINTS (x1,y1),( x2,y2), and ( x3,y3)  
		''' THIS SUBROUTINE GENERATES THE QUADRATIC EQUATION 
		''' THAT PASS THROUGH THESE POINT
		''' The maths:
		''' given three points, the equation for the parabola can be written--
		''' y = Ax2 + Bx + C
		''' thus we can write the three equations as  
		''' y1 = Ax1 ^ 2 + Bx1 + C
		''' y2 = Ax2 ^ 2 + Bx2 + C
		''' y3 = Ax3 ^ 2 + Bx3 + C
		''' solving the equations in MATHEMATICA, ie=0
		Public Shared Function Get2ndOrderPoly(ByVal x1 As Double, ByVal y1 As Double, ByVal x2 As Double, ByVal y2 As Double, ByVal x3 As Double, ByVal y3 As Double) As Double()
			' All three share the denominator (x1 - x2)(x1 - x3)(x2 - x3), so two equal x values
			' divide by zero. Points (0,1), (1,2), (2,5) give A = 1, B = 0, C = 1.
			Dim A As Double = -((-x2 * y1 + x3 * y1 + x1 * y2 - x3 * y2 - x1 * y3 + x2 * y3) / ((x2 - x3) * (Math.Pow(x1, 2) - x1 * x2 - x1 * x3 + x2 * x3)))
			Dim B As Double = -((Math.Pow(x2, 2) * y1 - Math.Pow(x3, 2) * y1 - Math.Pow(x1, 2) * y2 + Math.Pow(x3, 2) * y2 + Math.Pow(x1, 2) * y3 - Math.Pow(x2, 2) * y3) / ((x1 - x2) * (x1 - x3) * (x2 - x3)))
			Dim C As Double = -((-(Math.Pow(x2, 2)) * x3 * y1 + x2 * Math.Pow(x3, 2) * y1 + (Math.Pow(x1, 2)) * x3 * y2 - x1 * Math.Pow(x3, 2) * y2 - (Math.Pow(x1, 2)) * x2 * y3 + x1 * Math.Pow(x2, 2) * y3) / ((x1 - x2) * (x1 - x3) * (x2 - x3)))
			Return New Double() {A, B, C}
		End Function

		''' <summary>Given three factors A,B,C of an quadratic equation, returns the x and y values of the extreme
		''' <br>y = Ax2 + Bx + C</br>
		''' </summary>
		''' <param name="A">A:factor of x^2</param>
		''' <param name="B">B:factor of x</param>
		''' <param name="C">C:absolute value</param>
		''' <returns>The extreme of the curve, given by A,B,C. 
		''' <br>The first Item of the tuple is the X-Value</br>
		''' <br>The second Item of the tuple is the Y-Value</br>
		''' </returns>
		''' <remarks>given an quadratic equation y = Ax2 + Bx + C, 
		''' <br>the derivative is 2Ax + B = 0, 
		''' </br>the solution is -B/2A 
		''' <br>the coordinates thus are x = -B / 2A | y = A * x ^ 2 + B * x + C</br></remarks>
		Public Shared Function Get2ndOrderPolyExtreme(ByVal A As Double, ByVal B As Double, ByVal C As Double) As Tuple(Of Double, Double)
			' A = 0 divides by zero. A > 0 gives a minimum, A < 0 a maximum; A = 1, B = -4, C = 3
			' gives (2, -1).
			Dim x As Double = -B / (2 * A)
			Dim y As Double = A * (x ^ 2) + B * x + C
			Return Tuple.Create(x, y)
		End Function

	End Class

End Namespace
