Namespace libMath

    ''' <summary>
    ''' Regression methods
    ''' </summary>
    ''' <remarks></remarks>
    Public Class Fitting

        ''' <summary>
        ''' Result of a least-square fitting
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure LinearRegressionResult
            Public Property Slope As Double
            Public Property Intercept As Double
        End Structure

        ''' <summary>
        ''' 1-dimensional linear regression
        ''' </summary>
        ''' <param name="X">x-coordinates</param>
        ''' <param name="Y">y-coordinates</param>
        ''' <returns>slope and intercept of the fit</returns>
        ''' <remarks></remarks>
        Public Shared Function LinearRegression(ByVal X As IEnumerable(Of Double), ByVal Y As IEnumerable(Of Double)) As LinearRegressionResult
            ' Enumerable.Average throws InvalidOperationException for an empty X or Y. Forcing the
            ' line through the two means gives the ordinary least-squares line.
            Dim ax As Double = X.Average()
            Dim ay As Double = Y.Average()
            Return LinearRegression(X, Y, ax, ay)
        End Function

        ''' <summary>
        ''' 1-dimensional linear regression
        ''' </summary>
        ''' <param name="X">x-coordinates</param>
        ''' <param name="Y">y-coordinates</param>
        ''' <param name="ForceThroughX">Force the fit through this x-coordinate</param>
        ''' <param name="ForceThroughY">Force the fit through this y-coordinate</param>
        ''' <returns>slope and intercept of the fit</returns>
        ''' <remarks></remarks>
        Public Shared Function LinearRegression(ByVal X As IEnumerable(Of Double), ByVal Y As IEnumerable(Of Double), ByVal ForceThroughX As Double, ByVal ForceThroughY As Double) As LinearRegressionResult
            ' Slope = Σ(x - x0)(y - y0) / Σ(x - x0)². For X = {0, 1, 2} and Y = {1, 3, 5}: r = 4,
            ' d = 2, slope 2, intercept 3 - 2·1 = 1.
            Dim r As Double = 0.0
            Dim d As Double = 0.0
            ' Only the first X.Count() values of Y are read.
            For i As Integer = 0 To X.Count() - 1
                Dim resx As Double = X(i) - ForceThroughX
                r += resx * (Y(i) - ForceThroughY)
                d += resx * resx
            Next i
            Dim slope As Double

            Dim NaNresult As Boolean = False

            ' d is 0 when every x equals ForceThroughX. If r is also 0, both slope and intercept
            ' come back as NaN.
            If d <> 0 Then
                slope = r / d
            ElseIf Not r = 0 And d = 0 Then
                slope = 0
            ElseIf r = 0 And d = 0 Then
                NaNresult = True
                slope = Double.PositiveInfinity
            End If

            Dim result As New LinearRegressionResult()

            If Not NaNresult Then
                ' The fitted line always passes through (ForceThroughX, ForceThroughY).
                Dim intercept As Double = ForceThroughY - slope * ForceThroughX
                result.Slope = slope
                result.Intercept = intercept
            Else
                result.Slope = Double.NaN
                result.Intercept = Double.NaN
            End If

            Return result
        End Function

    End Class

End Namespace
