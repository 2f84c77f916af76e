Namespace telnoVan.SignalProcessing

    Public Class Smoothing

        ''' <summary>
        ''' Do the smoothing for one spread domain with locally weighted regression. (a.k.a. LOWESS smoothing)
        ''' However, please note the function is coded for reading purpose not for speed purpose. Therefor, don't use it in bulk computation.
        ''' </summary>
        ''' <param name="data">This is a 2D array. 1 row for a data range. Dim 1 array for x values, Dim 2 for f(x) values</param>
        ''' <param name="SmoothingFactor">It is normally set as 2/3 (0.66667). You can try regular values in the range of [0.1,0.2,...0.9]. If the result is too smooth then less the factor and vice versa. This should be a percentage for the curve guided by the data.</param>
        ''' <remarks>Normally, the data range is spreadto the number of sampled points or a uniform spreading to the range of [x_min,x_max] with N+1 points designated.</remarks>
        Public Shared Function Smooth_LOWESS(data As Double()(), SmoothingFactor As Double) As Double()
            Return Smooth_General(data, SmoothingFactor, 1)
        End Function

        Public Shared Function Smooth_LOESS(data As Double()(), SmoothingFactor As Double) As Double()
            Return Smooth_General(data, SmoothingFactor, 2)
        End Function

        Private Shared Function Smooth_General(data As Double()(), SmoothingFactor As Double, grade As Integer) As Double()
            Dim xArray = data(0)
            Dim yArray = data(1)
            Dim XLen = xArray.Count
            ' Rounded up, so 10 points at 0.66667 give 7 fitting points.
            Dim FittingPts = CInt(System.Math.Ceiling(XLen * SmoothingFactor))

            ' Too few points for a fit of this grade, or a factor above 1, returns the input y
            ' array itself, not a copy. For example, 10 points at factor 0.3 give 3 fitting
            ' points, but linear needs at least 4.
            If FittingPts < grade + 3 OrElse XLen < FittingPts Then Return yArray

            'variables
            Dim distanceList = New List(Of Double)
            Dim xList = New List(Of Double)
            Dim yList = New List(Of Double)
            Dim weights = New Double(FittingPts - 1) {}
            Dim residuals = New Double(FittingPts - 1) {}
            Dim outList = New List(Of Double)
            Dim distance As Double
            Dim newY_Est As Double
            Dim maxDistance As Double
            Dim SqrResiduals6Sigma As Double
            For Ptn = 0 To XLen - 1
                'find the nearest neigbours
                distanceList.Clear()
                xList.Clear()
                yList.Clear()
                ' The point itself goes in first at distance 0, so it is always among its own
                ' neighbours.
                distanceList.Add(0)
                xList.Add(xArray(Ptn))
                yList.Add(yArray(Ptn))
                For i = 0 To XLen - 1
                    If i = Ptn Then Continue For
                    distance = System.Math.Abs(xArray(Ptn) - xArray(i))
                    Dim inserted = False
                    ' Keeps the lists sorted by ascending distance. With the strict "<", an equal
                    ' distance goes after those already held.
                    For j = 0 To distanceList.Count - 1
                        If distance < distanceList(j) Then
                            inserted = True
                            distanceList.Insert(j, distance)
                            xList.Insert(j, xArray(i))
                            yList.Insert(j, yArray(i))
                            Exit For
                        End If
                    Next
                    If Not inserted AndAlso distanceList.Count < FittingPts Then
                        distanceList.Add(distance)
                        xList.Add(xArray(i))
                        yList.Add(yArray(i))
                    End If
                    ' Trims back to FittingPts, dropping the farthest. A tie with the farthest
                    ' kept point is not taken once the list is full.
                    If distanceList.Count > FittingPts Then
                        distanceList.RemoveAt(FittingPts)
                        xList.RemoveAt(FittingPts)
                        yList.RemoveAt(FittingPts)
                    End If
                Next

                'compute smooth aka regression
                'computing weights
                maxDistance = distanceList(FittingPts - 1)
                For i = 0 To FittingPts - 1
                    ' Tricube weight. The farthest neighbour gets 0, and half that distance gives
                    ' (1-0.125)^3 ≈ 0.67. If all neighbours share one x, this is 0/0 and the
                    ' weights are NaN.
                    weights(i) = (1 - (distanceList(i) / maxDistance) ^ 3) ^ 3
                Next

                'get the arrays
                Dim xArray1 = xList.Take(FittingPts).ToArray()
                Dim yArray1 = yList.Take(FittingPts).ToArray()

                'compute the coefficients
                Dim coeff As Double() = Nothing
                telnoVan.Fitting.LinearRegression.WeightedPolyLeastSquares(New Double()() {xArray1, yArray1}, weights, grade, coeff)

                'compute the residuals
                For i = 0 To FittingPts - 1
                    'compute the estimate
                    newY_Est = 0.0
                    For p = 0 To grade
                        ' coeff(p) multiplies x^p, with the constant term first.
                        newY_Est += coeff(p) * xArray1(i) ^ p
                    Next
                    residuals(i) = System.Math.Abs(yArray1(i) - newY_Est)
                Next
                ' Six times the median absolute residual scales the bisquare re-weighting. If that
                ' median is 0, the re-weighting is skipped and the tricube weights stay.
                SqrResiduals6Sigma = 6 * Statistics.Median(residuals)
                If SqrResiduals6Sigma > 0 Then
                For i = 0 To FittingPts - 1
                    Dim residual6Sigma = residuals(i) / SqrResiduals6Sigma
                    If System.Math.Abs(residual6Sigma) < 1.0 Then
                        ' Bisquare factor, for example a ratio of 0.5 scales the weight by 0.5625.
                        weights(i) *= (1 - residual6Sigma ^ 2) ^ 2
                    Else
                        weights(i) = 0
                    End If
                Next
                End If

                'do a weighted regression again
                telnoVan.Fitting.LinearRegression.WeightedPolyLeastSquares(New Double()() {xArray1, yArray1}, weights, grade, coeff)

                ' The refit is evaluated only at the centre point's own x.
                newY_Est = 0.0
                For p = 0 To grade
                    newY_Est += coeff(p) * xArray(Ptn) ^ p
                Next
                outList.Add(newY_Est)
            Next

            Return outList.ToArray
        End Function

        Private Shared Function GetExport(fitres() As Double, x() As Double) As String
            Dim xMin = x.Min(), xMax = x.Max()
            Dim st1 = New System.Text.StringBuilder()
            For t = xMin To xMax Step (xMax - xMin) / 10
                st1.Append(t.ToString())
                st1.Append(vbTab)
                ' Treats fitres as quadratic coefficients, constant first, and writes the value
                ' converted from radians to degrees.
                Dim GammaYT = fitres(0) + fitres(1) * t + fitres(2) * t * t
                st1.AppendLine((GammaYT / System.Math.PI * 180).ToString())
            Next
            Return st1.ToString
        End Function

        ''' <summary>
        ''' This is a weighted average of points within the window centered at X. The result here is not an accurate function, pls. Don't tryit in any high accuracy purpose.
        ''' </summary>
        ''' <param name="data">This is a 2D array. 1 row for a data range. Dim 1 array for x values, Dim 2 for f(x) values</param>
        ''' <remarks>The math here is only for conceptual illustration.</remarks>
        Public Shared Function SavitzkyGolay5(data As Double()()) As Double()
            Dim out = New Double(data(0).Count - 1) {}
            ' Weights sum to 35 when the whole window fits. Only data(1) is used, so x spacing is
            ' ignored.
            Dim SimpleAverageParams = {-3, 12, 17, 12, -3}
            Dim sum As Integer
            Dim result As Double
            Dim k As Integer
            For i = 0 To data(0).Count - 1
                sum = 0
                result = 0
                k = 0
                For j = -2 To 2
                    If i + j >= 0 AndAlso i + j <= data(0).Count - 1 Then
                        result += SimpleAverageParams(k) * data(1)(i + j)
                        sum += SimpleAverageParams(k)
                    End If
                    k += 1
                Next
                ' Near the ends the divisor is the sum of weights actually used, for example
                ' 17+12-3=26 at the first point.
                out(i) = result / sum
            Next
            Return out
        End Function
    End Class

End Namespace
