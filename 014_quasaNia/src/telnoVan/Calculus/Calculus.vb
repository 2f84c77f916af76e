' Numerical integration and differentiation helpers for sampled curves and for delegate functions.
' Integrate and Integrate2 compute the area between samples and a straight baseline fitted to
' (first X, B1Y) and (last X, B2Y). Integrate uses straight segments between samples; Integrate2
' uses parabolas through each sample and its neighbours. IntegrateAlglibDiscrete and
' GetDerivativesAlglib work on ALGLIB splines built over the samples. The remaining methods apply
' central finite differences or Simpson's rule to a delegate directly.
Imports quasaNia.telnoVan.Fitting
Imports quasaNia.MergeSort
Imports alglib
Imports quasaNia.telnoVan.Misc
Namespace telnoVan.Calculus

    Public Class Calculus
        ''' <summary>
        ''' Coefficients of y = a x² + b x + c through the three points. For example, (0,0), (1,1),
        ''' (2,4) give a = 1, b = 0, c = 0. Two equal x values make a denominator zero, giving
        ''' infinite or NaN coefficients.
        ''' </summary>
        Private Shared Sub GetPolynom(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x3 As Double, y3 As Double, ByRef a As Double, ByRef b As Double, ByRef c As Double)
            a = -((-x2 * y1 + x3 * y1 + x1 * y2 - x3 * y2 - x1 * y3 + x2 * y3) / ((x2 - x3) * (x1 ^ 2 - x1 * x2 - x1 * x3 + x2 * x3)))
            b = -((x2 ^ 2 * y1 - x3 ^ 2 * y1 - x1 ^ 2 * y2 + x3 ^ 2 * y2 + x1 ^ 2 * y3 - x2 ^ 2 * y3) / ((x1 - x2) * (x1 - x3) * (x2 - x3)))
            c = -((-x2 ^ 2 * x3 * y1 + x2 * x3 ^ 2 * y1 + x1 ^ 2 * x3 * y2 - x1 * x3 ^ 2 * y2 - x1 ^ 2 * x2 * y3 + x1 * x2 ^ 2 * y3) / ((x1 - x2) * (x1 - x3) * (x2 - x3)))
        End Sub

        Private Shared Function GetPolynomIntegral(x1 As Double, x2 As Double, a As Double, b As Double, c As Double) As Double
            Return c * x2 + (b * x2 ^ 2) / 2 + (a * x2 ^ 3) / 3 - (c * x1 + (b * x1 ^ 2) / 2 + (a * x1 ^ 3) / 3)
        End Function

        Private Shared Function GetBaselineIntegral(Baseline As Double(), x1 As Double, x2 As Double) As Double
            ' Element 0 is used as the slope and element 1 as the intercept, so the result is the
            ' exact area under m x + t from x1 to x2.
            Dim m As Double = Baseline(0)
            Dim t As Double = Baseline(1)
            Return -t * x1 + t * x2 - (x1 ^ 2 * m) / 2 + (x2 ^ 2 * m) / 2
        End Function
        ''' <summary>
        ''' Integrate
        ''' </summary>
        ''' <param name="X">X values which must be increasing or decreasing.</param>
        ''' <param name="Y">Y values.</param>
        ''' <param name="B1Y">Line start y.</param>
        ''' <param name="B2Y">Line end y.</param>
        ''' <returns>Integral value or <c>NaN</c> if not possible.</returns>
        Public Shared Function Integrate2(ByVal X As Double(), ByVal Y As Double(), ByVal B1Y As Double, ByVal B2Y As Double) As Double
            ' Three points are required because every parabola is fitted through three samples.
            If X Is Nothing OrElse Y Is Nothing OrElse X.Count < 3 OrElse Y.Count < 3 OrElse X.Count <> Y.Count Then
                Return Double.NaN
            End If


            Dim BL As Double() = Nothing
            LinearRegression.GetRegression({{X(0), X.Last}, {B1Y, B2Y}}, BL)

            'polynomfunktion 2ten grades durch die peaks -> midpoints -> extremalstellen 
            'und dann integration der polynomfunktion und subtraktion der baseline intergrals
            'Ideal wäre natürlich auch eine Berechnung der peakposition, peakweite u.s.w
            'Um dies zu bestimmen muss die analytische Funktion von [] bekannt sein
            Dim a, b, c As Double
            GetPolynom(X(0), Y(0), X(1), Y(1), X(2), Y(2), a, b, c)
            ' Each sample owns the span between the midpoints to its neighbours. The first
            ' sample's half span uses the parabola through the first three samples, and the last
            ' half span mirrors this with the last three. For X = {0, 1, 2}, the spans are [0,
            ' 0.5], [0.5, 1.5] and [1.5, 2], which together cover the whole range.
            Dim Start = GetPolynomIntegral(X(0), X(0) + (X(1) - X(0)) / 2.0R, a, b, c) - GetBaselineIntegral(BL, X(0), X(0) + (X(1) - X(0)) / 2.0R)

            For ix As Integer = 1 To X.Count - 2
                Dim a1, b1, c1 As Double
                GetPolynom(X(ix - 1), Y(ix - 1), X(ix), Y(ix), X(ix + 1), Y(ix + 1), a1, b1, c1)
                Dim currentX1 As Double = X(ix) - (X(ix) - X(ix - 1)) / 2.0R
                Dim currentX2 As Double = X(ix) + (X(ix + 1) - X(ix)) / 2.0R
                Dim currentY1 As Double = GetPolynomIntegral(currentX1, currentX2, a1, b1, c1)
                Start += currentY1 - GetBaselineIntegral(BL, currentX1, currentX2)
            Next
            'rechteck flächen --> polynomfunktion durch die peaks und intergrieren siehe oben
            'nächste funktion nehmen 
            GetPolynom(X(X.Count - 3), Y(Y.Count - 3), X(X.Count - 2), Y(X.Count - 2), X(X.Count - 1), Y(X.Count - 1), a, b, c)
            Start += GetPolynomIntegral(X(X.Count - 1) - (X(X.Count - 1) - X(X.Count - 2)) / 2.0R, X(X.Count - 1), a, b, c) - GetBaselineIntegral(BL, X(X.Count - 1) - (X(X.Count - 1) - X(X.Count - 2)) / 2.0R, X(X.Count - 1))
            Return Start
        End Function
        ''' <summary>
        ''' Integrate
        ''' </summary>
        ''' <param name="X">X values which must be increasing or decreasing.</param>
        ''' <param name="Y">Y values.</param>
        ''' <param name="B1Y">Line start y.</param>
        ''' <param name="B2Y">Line end y.</param>
        ''' <returns>Integral value.</returns>
        Public Shared Function Integrate(ByVal X As Double(), ByVal Y As Double(), ByVal B1Y As Double, ByVal B2Y As Double) As Double

            ' No input check is made here. X must be non-empty for X.Last, and Y needs at least as
            ' many entries as X. With a single point the loop does not run and 0 is returned.
            Dim BL As Double() = Nothing
            LinearRegression.GetRegression({{X(0), X.Last}, {B1Y, B2Y}}, BL)

            Dim Sum As Double = 0.0R
            For index = 0 To X.Count - 2
                Dim XX1 As Double = X(index)
                Dim XX2 As Double = X(index + 1)

                Dim YR As Double() = Nothing
                LinearRegression.GetRegression({{XX1, XX2}, {Y(index), Y(index + 1)}}, YR)

                'Gradient = (y2 - y1) / (x2 - x1)
                'Intercept = ((x2 * y1) - (x1 * y2)) / (x2 - x1)
                Dim a As Double = YR(0)
                Dim t As Double = YR(1)

                ' Area under the fitted segment line between the two samples. For X = {0, 2} with
                ' slope 0 and intercept 2, it is -2*0 + 2*2 = 4.
                Dim integralCurve As Double = -t * XX1 + t * XX2 - (XX1 ^ 2 * a) / 2 + (XX2 ^ 2 * a) / 2

                a = BL(0)
                t = BL(1)
                Dim integralLine As Double = -t * XX1 + t * XX2 - (XX1 ^ 2 * a) / 2 + (XX2 ^ 2 * a) / 2
                Sum += integralCurve - integralLine
            Next
            Return Sum
        End Function
        ''' <summary>
        ''' Callback in the form autogkintegrate expects. obj carries the spline, and x is evaluated
        ''' on it directly.
        ''' </summary>
        Private Shared Sub int_function_1_func(ByVal x As Double,
                     ByVal xminusa As Double,
                     ByVal bminusx As Double,
                     ByRef y As Double,
                     ByVal obj As Object)


            Dim interpolant As spline1dinterpolant
            interpolant = CType(obj, spline1dinterpolant)
            y = spline1dcalc(interpolant, x)

        End Sub
        ''' <summary>
        ''' ALGLIB integral
        ''' </summary>
        ''' <param name="X">X values which must be increasing or decreasing.</param>
        ''' <param name="Y">Y values.</param>
        ''' <returns>Integral value or <c>NaN</c> if not possible.</returns>
        Public Shared Function IntegrateAlglibDiscrete(ByVal X As Double(), ByVal Y As Double()) As Double
            Dim datay As Double()() = New Double(1)() {}
            datay(0) = X 'X
            datay(1) = Y 'Y
            SortAofAofDoubleUp(datay)

            Dim interpolant As spline1dinterpolant = Nothing
            spline1dbuildakima(datay(0), datay(1), interpolant)
            ' The limits come from Min and Max, so they do not depend on the order of X.
            Dim v0 As Double = datay(0).Min
            Dim v1 As Double = datay(0).Max
            Dim state As autogkstate = Nothing
            Dim v As Double
            Dim rep As autogkreport = Nothing
            ' ALGLIB's adaptive integrator runs over [v0, v1], calling int_function_1_func
            ' repeatedly, and autogkresults stores the value in v.
            autogksmooth(v0, v1, state)
            autogkintegrate(state, AddressOf int_function_1_func, interpolant)
            autogkresults(state, v, rep)
            Return v
        End Function
        Public Shared Function GetDerivativeFinDif(ByVal f As Func(Of Double, Double), ByVal x As Double) As Double
            Dim value As Double = x
            ' The step scales with |x|, and the 0.00001 floor keeps it non-zero at x = 0. For x =
            ' 2, eps is about 2.98e-8; for x = 0, it is about 1.49e-13.
            Dim eps As Double = 0.00000001489966443 * Math.Max(Math.Abs(value), 0.00001)

            x += eps
            Dim p As Double = f(x)
            x = value - eps
            Dim n As Double = f(x)
            x = value

            Return (p - n) / (2 * eps)
        End Function
        Public Shared Function GetDerivativeFinDif(ByVal f As Func(Of Double(), Double), ByVal x As Double(), ByVal xIndex As Integer) As Double
            Dim value As Double = x(xIndex)
            Dim eps As Double = 0.00000001489966443 * Math.Max(Math.Abs(value), 0.00001)

            ' The array is the caller's, so the entry is perturbed in place around each call of f
            ' and then restored. The other entries stay fixed, which gives the partial derivative
            ' along xIndex.
            x(xIndex) += eps
            Dim p As Double = f(x)
            x(xIndex) = value - eps
            Dim n As Double = f(x)
            x(xIndex) = value

            Return (p - n) / (2 * eps)
        End Function
        Public Shared Function IntegrateSimpson(ByVal f As Func(Of Double, Double), min As Double, max As Double, steps As Integer) As Double
            ' Simpson's rule is applied on each subinterval using its endpoints and midpoint. For
            ' example, f(x) = x² on [0, 1] with one step gives (1/6)(0 + 4·0.25 + 1) = 1/3. With
            ' steps = 0 the loop does not run and 0 is returned.
            Dim width = (max - min) / steps
            Dim area = 0.0
            For i As Integer = 1 To steps
                Dim x0 = min + (i - 1) * width
                Dim x1 = x0 + width

                area += (x1 - x0) / 6 * (f(x0) + 4 * f((x0 + x1) / 2) + f(x1))
            Next
            Return area
        End Function
        Public Shared Function GetDerivativesAlglib(x As IList(Of Double), y As IList(Of Double), FilterAmount As Double?) As List(Of DoublePoint)
            Try

                Dim s As alglib.spline1dinterpolant = Nothing
                alglib.spline1dbuildlinear(x.ToArray, y.ToArray, s)

                Dim x_ As New List(Of Double)
                Dim y_ As Double() = New Double(x.Count - 1) {}


                For i = 0 To x.Count - 1
                    Dim yValue As Double
                    Dim dy As Double
                    Dim d2y As Double
                    spline1ddiff(s, x(i), yValue, dy, d2y)
                    x_.Add(x(i))
                    y_(i) = dy
                Next
                ' FilterAmount is a percentage of the sample count and sets the moving-average
                ' window; for example, 5 with 200 samples gives k = 10. The window is clamped to
                ' 1..Count, and Nothing or values outside (0, 100] skip smoothing.
                If FilterAmount.HasValue AndAlso FilterAmount.Value > 0 AndAlso FilterAmount.Value <= 100 Then
                    Dim k As Integer = CInt(FilterAmount.Value / 100 * x.Count)
                    k = Math.Min(Math.Max(1, k), x.Count)
                    alglib.filtersma(y_, k)
                End If


                Dim d = New List(Of DoublePoint)
                For i = 0 To x_.Count - 1
                    d.Add(New DoublePoint(x_(i), y_(i)))
                Next

                Return d
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class

End Namespace
