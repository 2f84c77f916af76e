Namespace telnoVan.Fitting
    ''' <summary>
    ''' Least-squares straight lines (coefficients: index 0 = slope, 1 = intercept) and weighted
    ''' polynomial fits (coefficient p multiplies x^p).
    ''' </summary>
    Public Module LinearRegression

        ''' <summary>data(0) = X, data(1) = Y; coeffs = {slope, intercept}, NaN when all X are equal.</summary>
        Public Sub GetRegression(data As Double()(), ByRef coeffs As Double())
            Dim r = GetRegression(data(0), data(1))
            coeffs = {r.Item1, r.Item2}
        End Sub

        ''' <summary>data(0, i) = X, data(1, i) = Y; coeffs = {slope, intercept}.</summary>
        Public Sub GetRegression(data As Double(,), ByRef coeffs As Double())
            Dim n As Integer = data.GetLength(1)
            Dim x(n - 1) As Double, y(n - 1) As Double
            For i As Integer = 0 To n - 1
                x(i) = data(0, i)
                y(i) = data(1, i)
            Next
            GetRegression({x, y}, coeffs)
        End Sub

        ''' <summary>Returns (slope, intercept); NaN when all X are equal.</summary>
        Public Function GetRegression(x As IList(Of Double), y As IList(Of Double)) As Tuple(Of Double, Double)
            Dim n As Integer = Math.Min(x.Count, y.Count)
            If n = 0 Then Return Tuple.Create(Double.NaN, Double.NaN)
            Dim ax As Double = 0, ay As Double = 0
            For i As Integer = 0 To n - 1
                ax += x(i) : ay += y(i)
            Next
            ax /= n : ay /= n
            Dim sxy As Double = 0, sxx As Double = 0
            For i As Integer = 0 To n - 1
                sxy += (x(i) - ax) * (y(i) - ay)
                sxx += (x(i) - ax) ^ 2
            Next
            If sxx = 0 Then Return Tuple.Create(Double.NaN, Double.NaN)
            Dim slope As Double = sxy / sxx
            Return Tuple.Create(slope, ay - slope * ax)
        End Function

        ''' <summary>Coefficient of determination of the line coeffs = {slope, intercept} for data(0) = X, data(1) = Y.</summary>
        Public Function RSquare(data As Double()(), coeffs As Double()) As Double
            Dim x = data(0), y = data(1)
            Dim ay As Double = y.Average()
            Dim ssRes As Double = 0, ssTot As Double = 0
            For i As Integer = 0 To x.Length - 1
                ssRes += (y(i) - (coeffs(0) * x(i) + coeffs(1))) ^ 2
                ssTot += (y(i) - ay) ^ 2
            Next
            Return 1 - ssRes / ssTot
        End Function

        ''' <summary>Weighted least-squares polynomial of the given grade; coeff(p) multiplies x^p.</summary>
        Public Sub WeightedPolyLeastSquares(data As Double()(), weights As Double(), grade As Integer, ByRef coeff As Double())
            coeff = MathNet.Numerics.Fit.PolynomialWeighted(data(0), data(1), weights, grade)
        End Sub

    End Module
End Namespace
