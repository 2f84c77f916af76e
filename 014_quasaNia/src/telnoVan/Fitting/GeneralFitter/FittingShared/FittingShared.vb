' Provides the numerical machinery the general fitter shares: derivatives of the fit delegate with
' respect to its parameters, a Jacobian with one column per free parameter, weighted error sums,
' covariance, standard errors, correlation, two R² values and two ways to keep a step inside
' parameter bounds. Data travels as column arrays, where indices 0 to nIndependentVariables-1 hold
' independent values and the next index holds dependent values. Several dependent columns are
' first stacked into one by GetDataFromXYData, and GetDataIndexLookup records which dependent
' column each stacked point came from. GetDerivative picks a scheme from the Derivative property,
' GetJacobiMatrixFixed calls it for every point and free parameter in parallel, and
' GetCovarianceMatrix combines that Jacobian with GetErrorSumQuick before GetErrors and
' GetCorrelationMatrix read the result. ParallelismDegree caps the number of workers in every
' parallel loop.
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan
Imports quasaNia.telnoVan.MatrixOperations.Matrix
Imports quasaNia.telnoVan.Fitting
Imports System.Threading.Tasks
Imports System.Threading

Namespace telnoVan.Fitting.GeneralFitter.FittingShared
    Public Class FittingShared

        ''' <summary>
        ''' The delegate receives one point's independent values X, its dependent value Y, the index
        ''' of the dependent column the point belongs to, and the parameters. The error sums and
        ''' both R² routines square its return value, so it serves as the residual of that point.
        ''' </summary>
        Public Delegate Function deleFitFunction(ByVal X() As Double, ByVal Y As Double, ByVal IndependentIndex As Integer, ByVal Parameters() As Double) As Double
        ''' <summary>
        ''' Selects the scheme GetDerivative uses; CentralDiff2 is the default.
        ''' </summary>
        Public Property Derivative As enDerivative = enDerivative.CentralDiff2

        ''' <summary>
        ''' Two-point central difference. The target entry of the caller's array is moved to value+h
        ''' and value-h, the delegate is evaluated at each, and the entry is then restored, so
        ''' params must not be shared with another thread during the call. The quotient divides by
        ''' the difference of the values actually stored rather than by 2h, which keeps rounding of
        ''' value±h out of it; for value 1000 and h 1e-5 the denominator is whatever 1000.00001
        ''' minus 999.99999 rounds to.
        ''' </summary>
        Private Function GetFinDif(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer, ByVal Stepsize As Double) As Double
            Dim tmp As Double = params(TargetIndex)
            Dim h As Double = Stepsize

            Dim yp1, xp1, yp2, xp2 As Double
            params(TargetIndex) += h
            xp1 = params(TargetIndex)
            yp1 = f(x, y, IndependentIndex, params)
            params(TargetIndex) = tmp - h
            xp2 = params(TargetIndex)
            yp2 = f(x, y, IndependentIndex, params)
            ' The exact original value must come back, because callers reuse the same array for
            ' the next parameter column.
            params(TargetIndex) = tmp

            Return (yp1 - yp2) / (xp1 - xp2)

        End Function

        ''' <summary>
        ''' Five-point central difference (f(p-2h) - 8f(p-h) + 8f(p+h) - f(p+2h)) / 12h, exact for
        ''' polynomials up to degree four in the parameter. Despite their names, yp1 holds 8f(p+h),
        ''' xp1 holds f(p+2h), ym2 holds 8f(p-h) and xm2 holds f(p-2h). The parameter entry is
        ''' restored before the method returns.
        ''' </summary>
        Private Function GetFinDif5(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer, ByVal Stepsize As Double) As Double
            Dim tmp As Double = params(TargetIndex)
            Dim h As Double = Stepsize

            Dim yp1, xp1 As Double
            Dim ym2, xm2 As Double
            params(TargetIndex) += h
            yp1 = 8 * f(x, y, IndependentIndex, params)
            params(TargetIndex) += h
            xp1 = f(x, y, IndependentIndex, params)
            ' The second negative offset steps from p-h down to p-2h, mirroring the two positive
            ' offsets.
            params(TargetIndex) = tmp - h
            ym2 = 8 * f(x, y, IndependentIndex, params)
            params(TargetIndex) -= h
            xm2 = f(x, y, IndependentIndex, params)
            params(TargetIndex) = tmp

            Return (xm2 - ym2 + yp1 - xp1) / 12 / h

        End Function

        ''' <summary>
        ''' Two-point derivative with a step scaled to the parameter's size. A finite first estimate
        ''' is returned at once; otherwise steps are searched outward from the first one.
        ''' </summary>
        Private Function GetDerivativeFinDif(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer) As Double
            Dim init As Double = params(TargetIndex)
            ' For a parameter of 2.0 the step is about 3e-8. An exact 0 uses 1e-7 instead, so the
            ' step never vanishes.
            Dim hc As Double = If(init = 0, 0.0000001, 0.00000001489966443 * Math.Abs(init))

            Dim d = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, hc)

            If Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then
                Return d
            End If

            ' Each round first tries a step five times smaller, then one five times larger, and
            ' widens both by another factor of five. tryCount runs from 0 through 15, so up to 16
            ' rounds reach steps from hc/5^16 to hc*5^16. If none is finite, the last,
            ' largest-step result is returned even though it is NaN or infinite.
            Dim tryCount As Integer = 0
            Dim hu As Double = hc * 5
            Dim hd As Double = hc / 5
            Dim res As Double
            Do

                res = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, hd)
                If Not Double.IsNaN(res) AndAlso Not Double.IsInfinity(res) Then
                    Return res
                End If

                res = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, hu)
                If Not Double.IsNaN(res) AndAlso Not Double.IsInfinity(res) Then
                    Return res
                End If

                hu *= 5
                hd /= 5
                tryCount += 1

            Loop While tryCount <= 15

            Return res

        End Function

        ''' <summary>
        ''' Uses the same step choice and outward search as GetDerivativeFinDif, but with the
        ''' five-point formula, so each attempt costs four delegate calls instead of two.
        ''' </summary>
        Private Function GetDerivativeFinDif5(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer) As Double
            Dim init As Double = params(TargetIndex)
            Dim hc As Double = If(init = 0, 0.0000001, 0.00000001489966443 * Math.Abs(init))

            Dim d = GetFinDif5(f, x, y, IndependentIndex, params, TargetIndex, hc)

            If Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then
                Return d
            End If

            Dim tryCount As Integer = 0
            Dim hu As Double = hc * 5
            Dim hd As Double = hc / 5
            Dim res As Double
            Do

                res = GetFinDif5(f, x, y, IndependentIndex, params, TargetIndex, hd)
                If Not Double.IsNaN(res) AndAlso Not Double.IsInfinity(res) Then
                    Return res
                End If

                res = GetFinDif5(f, x, y, IndependentIndex, params, TargetIndex, hu)
                If Not Double.IsNaN(res) AndAlso Not Double.IsInfinity(res) Then
                    Return res
                End If

                hu *= 5
                hd /= 5
                tryCount += 1

            Loop While tryCount <= 15

            Return res

        End Function

        ''' <summary>
        ''' Extrapolation tableau in which the first index counts extrapolation orders and the
        ''' second counts step sizes. The step starts at hMarg times the parameter, floored at
        ''' 1e-10, so zero and negative parameters also start from 1e-10. It is divided by 1.4
        ''' before each new two-point estimate. err returns the smallest neighbour difference found,
        ''' and the matching entry is the result. The loop stops once the newest diagonal entry
        ''' departs from the previous one by at least twice that error.
        ''' </summary>
        Private Function DoGetDerivativeRidder(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer, hMarg As Double, ByRef err As Double) As Double
            Dim h = Math.Max(params(TargetIndex) * hMarg, 0.0000000001)
            err = 1.0E+30
            Dim i As Integer
            Dim j As Integer
            Dim errt As Double
            Dim fac As Double
            Dim res As Double
            Dim a(9, 9) As Double
            i = 2
            Do
                h /= 1.4
                a(0, i - 1) = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, h)
                fac = 1.4 ^ 2
                For j = 2 To i
                    a(j - 1, i - 1) = (a(j - 2, i - 1) * fac - a(j - 2, i - 2)) / (fac - 1)
                    fac = 1.4 ^ 2 * fac
                    errt = Math.Max(Math.Abs(a(j - 1, i - 1) - a(j - 2, i - 1)), Math.Abs(a(j - 1, i - 1) - a(j - 2, i - 2)))
                    If errt <= err Then
                        err = errt
                        res = a(j - 1, i - 1)
                    End If
                Next j
                If Math.Abs(a(i - 1, i - 1) - a(i - 2, i - 2)) >= 2 * err Then Exit Do
                i += 1
            Loop Until i > 10

            Return res

        End Function

        ''' <summary>
        ''' Richardson extrapolation on central differences. a(0, i) is the estimate with step
        ''' h/1.4^i, and a(j, i) combines a(j-1, i) with a(j-1, i-1) to cancel the next error term.
        ''' An entry's error estimate is its larger distance to those two parents, and the entry
        ''' with the smallest estimate so far becomes the result, with err passed back ByRef. The
        ''' start step is hMarg times the parameter, which may be negative without harming the
        ''' central difference, or 1e-7 when the parameter is 0, in which case hMarg is ignored.
        ''' </summary>
        Private Function DoGetDerivativeRidder2(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer, hMarg As Double, ByRef err As Double) As Double
            Dim h = If(params(TargetIndex) = 0, 0.0000001, params(TargetIndex) * hMarg)
            ' err starts at the largest Double so the first finite estimate always wins. If no
            ' estimate compares as <= err, for instance when every value is NaN, res stays 0 and
            ' err stays Double.MaxValue.
            err = Double.MaxValue
            Dim errt As Double
            Dim res As Double = 0
            Dim a(9, 9) As Double

            a(0, 0) = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, h)

            For i As Integer = 1 To 9


                h /= 1.4
                a(0, i) = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, h)
                ' 1.4² = 1.96. The leading error scales with h², so a step 1.4 times smaller
                ' carries 1.96 times less error, and (1.96·new - old)/0.96 cancels it. fac then
                ' gains another factor of 1.96 for the h⁴ term removed at the next order.
                Dim fac = 1.4 * 1.4

                For j As Integer = 1 To i
                    a(j, i) = (a(j - 1, i) * fac - a(j - 1, i - 1)) / (fac - 1)
                    fac = 1.4 * 1.4 * fac
                    errt = Math.Max(Math.Abs(a(j, i) - a(j - 1, i)), Math.Abs(a(j, i) - a(j - 1, i - 1)))
                    If errt <= err Then
                        err = errt
                        res = a(j, i)
                    End If
                Next j
                ' Shrinking stops once the newest highest-order entry differs from the previous
                ' diagonal entry by at least twice the best error; the best entry found so far is
                ' kept.
                If Math.Abs(a(i, i) - a(i - 1, i - 1)) >= 2 * err Then Exit For

            Next i

            Return res

        End Function

        ''' <summary>
        ''' Starts with a step of 30% of the parameter, and each attempt depends on earlier ones
        ''' only through hMarg. After 10 attempts the last result is returned whatever its error.
        ''' For a parameter of 0 the relative error is infinite, or NaN when err is 0, which ends
        ''' the loop. Because the starting step then ignores hMarg, the retries repeat the same
        ''' computation.
        ''' </summary>
        Private Function GetDerivativeRidder(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer) As Double
            Dim hMarg As Double = 0.3
            Dim err As Double = 0
            Dim res As Double
            For i As Integer = 1 To 10
                err = 0
                res = DoGetDerivativeRidder2(f, x, y, IndependentIndex, params, TargetIndex, hMarg, err)
                ' The relative error must be at most 0.1. If not, the starting step shrinks by
                ' 1.5, for up to 10 attempts.
                If err / Math.Abs(params(TargetIndex)) > 0.1 Then
                    hMarg /= 1.5
                Else
                    Exit For
                End If
            Next i
            Return res
        End Function


        ''' <summary>
        ''' Computes one Jacobian cell. Ridder falls back to the two-point difference when its
        ''' result is NaN or infinite. CentralDiff2 uses the two-point difference, and every other
        ''' value, CentralDiff4 among the enum's members, uses the five-point one. params is
        ''' modified and restored during the call, so each thread must pass its own array.
        ''' </summary>
        Friend Function GetDerivative(ByVal f As deleFitFunction, ByVal x() As Double, ByVal y As Double, IndependentIndex As Integer, ByVal params() As Double, ByVal TargetIndex As Integer) As Double

            If Derivative = enDerivative.Ridder Then
                Dim d = GetDerivativeRidder(f, x, y, IndependentIndex, params, TargetIndex)
                If Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d) Then
                    Return d
                Else
                    Return GetDerivativeFinDif(f, x, y, IndependentIndex, params, TargetIndex)
                End If
            Else
                If Derivative = enDerivative.CentralDiff2 Then
                    Return GetDerivativeFinDif(f, x, y, IndependentIndex, params, TargetIndex)
                Else
                    Return GetDerivativeFinDif5(f, x, y, IndependentIndex, params, TargetIndex)
                End If
            End If

        End Function


        ''' <summary>
        ''' Upper bound on workers for the parallel loops in GetJacobiMatrixFixed and both
        ''' GetErrorSumQuick overloads.
        ''' </summary>
        Public Property ParallelismDegree As Integer = 4

        ''' <summary>
        ''' Builds the Jacobian of the delegate with one row per point and one column per free
        ''' parameter. Row zeile is data index zeile-1, and column c holds the derivative with
        ''' respect to parameter FitToParamDict(c-1). Fixed parameters get no column, so the columns
        ''' follow FitToParamDict rather than the parameter array. Rows are computed in parallel,
        ''' and each iteration writes only its own row.
        ''' </summary>
        Friend Function GetJacobiMatrixFixed(ByVal data()() As Double, ByVal nIndependentVariables As Integer, ByVal funct As deleFitFunction, ByVal DataIndexLookup As Dictionary(Of Integer, Integer), ByVal currentparams() As Double, ByVal FitToParamDict As Dictionary(Of Integer, Integer)) As Matrix
            'J= {
            '   {∂z1/∂p1, ∂z1/∂p2, ∂z1/∂p3},
            '   {∂z2/∂p1, ∂z2/∂p2, ∂z2/∂p3}
            '   }
            Dim nPoints As Integer = data.Count - nIndependentVariables

            'ACHTUNG: Gibt Matrix mit so vielen SPALTEN zurück: 
            'column->'fittetparameter (eingeschränkte parametermenge)
            'zeile-> Punkt

            Dim J_as_jwToolMatrix As New Matrix(data(0).Count, FitToParamDict.Count)

            ' Used as the upper bound of cp below, which gives cp the same length as
            ' currentparams.
            Dim nParameters As Integer = currentparams.Count - 1

            Dim pparallel As New ParallelOptions
            pparallel.MaxDegreeOfParallelism = Me.ParallelismDegree
            ' Matrix indices are 1-based, so the loop runs from 1 to the point count inclusive and
            ' subtracts 1 when reading data and DataIndexLookup.
            Parallel.For(1, data(0).Count + 1,
                        pparallel,
                         Sub(zeile As Integer)

                             ' These buffers are created per iteration, because sharing them
                             ' across parallel rows would mix points.
                             Dim IndependentData(nIndependentVariables - 1) As Double
                             Dim cp(nParameters) As Double

                             'und nun setzen wir alle so, dass wir schließlich die jakobimatrix aller parameter haben.
                             'ist der parameter frei, dann hinten draufappenden
                             For k = 1 To nIndependentVariables
                                 IndependentData(k - 1) = data(k - 1)(zeile - 1)
                             Next k

                             Dim Y = data(nIndependentVariables)(zeile - 1)

                             ' Each row gets its own parameter copy, since the derivative routines
                             ' temporarily shift the entry being differentiated and a shared array
                             ' would expose that shifted value to other threads.
                             currentparams.CopyTo(cp, 0)

                             For pcolumn As Integer = 1 To FitToParamDict.Count

                                 'DIE paramameter, bei denen die Schrittweite 0 ist, werden NICHT als Ableitungsparameter berücksichtigt, also auch nicht  hier
                                 'Die Kovarianzmatrix ist ein Prellbock.  (siehe DllFitErrors.txt, Kovarianzmatrix)
                                 'Da wird das zurückgesetzt.

                                 Dim CorrectParamIndex As Integer = pcolumn

                                 ' DataIndexLookup supplies this point's dependent-column index,
                                 ' and FitToParamDict turns the 0-based free-parameter position
                                 ' into the index inside cp.
                                 Dim dk = GetDerivative(funct, IndependentData, Y, DataIndexLookup.Item(zeile - 1), cp, FitToParamDict.Item(pcolumn - 1))
                                 Interlocked.Exchange(J_as_jwToolMatrix(zeile, CorrectParamIndex), dk)
                             Next pcolumn

                         End Sub)

            Return J_as_jwToolMatrix

        End Function

        ''' <summary>
        ''' Maps each stacked point index to the dependent column it came from, in the block order
        ''' GetDataFromXYData produces. With 2 dependent columns of 3 points each, keys 0-2 map to 0
        ''' and keys 3-5 map to 1. The point count is read from XYData(0), so all columns must be
        ''' equally long.
        ''' </summary>
        Public Function GetDataIndexLookup(nDependentVariables As Integer, XYData()() As Double) As Dictionary(Of Integer, Integer)
            Dim outlist As New Dictionary(Of Integer, Integer)
            Dim i As Integer = 0

            For xy = 0 To nDependentVariables - 1
                For j = 1 To XYData(0).Count
                    outlist.Add(i, xy)
                    i += 1
                Next j
            Next xy

            Return outlist
        End Function

        ''' <summary>
        ''' Stacks several dependent columns into one, repeating the independent values for each
        ''' block, and sets nDependentVariables to 1 ByRef. For one independent column {1, 2} and
        ''' dependent columns {a, b} and {c, d}, the result is {1, 2, 1, 2} and {a, b, c, d}.
        ''' Because the count is overwritten, GetDataIndexLookup must be built from the original
        ''' count before this call, as the GetR2 wrappers do.
        ''' </summary>
        Public Function GetDataFromXYData(ByVal XYData()() As Double, ByVal nIndependentVariables As Integer, ByRef nDependentVariables As Integer) As Double()()
            Dim puffer(nIndependentVariables - 1) As List(Of Double)
            For i = 0 To nIndependentVariables - 1
                puffer(i) = New List(Of Double)
            Next

            Dim dependentv As New List(Of Double)
            For xy = 0 To nDependentVariables - 1
                For j = 0 To XYData(0).Count - 1
                    For i = 0 To nIndependentVariables - 1
                        puffer(i).Add(XYData(i)(j))
                    Next i
                    dependentv.Add(XYData(nIndependentVariables + xy)(j))
                Next j
            Next xy

            ' The result holds nIndependentVariables+1 columns: the independent ones followed by
            ' the single stacked dependent column.
            Dim result(nIndependentVariables)() As Double
            For i = 0 To puffer.Count - 1
                result(i) = puffer(i).ToArray
            Next

            result(nIndependentVariables) = dependentv.ToArray


            nDependentVariables = 1
            Return result
        End Function

        ''' <summary>
        ''' Flattens the jagged weights array by array, element by element. For the weights to line
        ''' up with the stacked points, Weights(i) must hold the weights of dependent column i.
        ''' </summary>
        Public Function GetWeightList(Weights()() As Double) As Double()
            Dim errrs As New List(Of Double)
            For i = 0 To Weights.Count - 1
                For j = 0 To Weights(i).Count - 1
                    errrs.Add(Weights(i)(j))
                Next
            Next
            Return errrs.ToArray
        End Function

        ''' <summary>
        ''' Stacks the raw columns and builds the lookup in the order the overwritten count
        ''' requires, then hands over to the stacked overload.
        ''' </summary>
        Public Function GetR2Linear(ByVal XYData()() As Double, ByVal nIndependentVariables As Integer, ByVal fu As deleFitFunction, ByVal Params() As Double) As Double

            Dim nDependentVariables As Integer = XYData.Count - nIndependentVariables
            Dim DataIndexLookup As Dictionary(Of Integer, Integer) = GetDataIndexLookup(nDependentVariables, XYData)
            Dim Data()() As Double = GetDataFromXYData(XYData, nIndependentVariables, nDependentVariables)

            Return GetR2Linear(Data, nIndependentVariables, fu, Params, DataIndexLookup)

        End Function

        ''' <summary>
        ''' R² with each dependent column measured against its own mean. ssnum sums the unweighted
        ''' squared delegate values, ssden sums the squared deviations of each y from its column
        ''' mean, and the result is 1 - ssnum/ssden. If every y equals its column mean, ssden is 0
        ''' and the quotient is infinite or NaN.
        ''' </summary>
        Public Function GetR2Linear(Data()() As Double, nIndependentVariables As Integer, ByVal fu As deleFitFunction, Params As Double(), DataIndexLookup As Dictionary(Of Integer, Integer)) As Double
            Dim ssnum As Double = 0
            Dim ssden As Double = 0

            Dim meanY As Double = Data(nIndependentVariables).Average

            ' One slot per dependent column: the largest lookup value plus one.
            Dim puffer(DataIndexLookup.Values.Max) As Double


            For j = 0 To Data(nIndependentVariables).Count - 1

                puffer(DataIndexLookup.Item(j)) += Data(nIndependentVariables)(j)
            Next j

            ' Sums become means by counting how many points carry each column index; with 2
            ' columns of 50 points, every count is 50.
            For i = 0 To puffer.Count - 1
                puffer(i) /= (From k In DataIndexLookup.Values Where k = i Select k).Count
            Next

            Dim YY() As Double
            ReDim YY(nIndependentVariables - 1)
            Dim ff As Double

            For j = 0 To Data(0).Count - 1
                For k = 0 To nIndependentVariables - 1
                    YY(k) = Data(k)(j)
                Next k
                ' After stacking, Data(0) and the dependent column have the same length, so j
                ' indexes both.
                ff = fu(YY, Data(nIndependentVariables)(j), DataIndexLookup.Item(j), Params)

                ssnum += ff ^ 2
                ssden += (Data(nIndependentVariables)(j) - puffer(DataIndexLookup.Item(j))) ^ 2
            Next j

            Return 1 - (ssnum / ssden)

        End Function

        ''' <summary>
        ''' Same preparation as the GetR2Linear wrapper, for the uncentred variant.
        ''' </summary>
        Public Function GetR2Nonlinear(ByVal XYData()() As Double, ByVal nIndependentVariables As Integer, ByVal fu As deleFitFunction, ByVal Params() As Double) As Double

            Dim nDependentVariables As Integer = XYData.Count - nIndependentVariables
            Dim DataIndexLookup As Dictionary(Of Integer, Integer) = GetDataIndexLookup(nDependentVariables, XYData)
            Dim Data()() As Double = GetDataFromXYData(XYData, nIndependentVariables, nDependentVariables)

            Return GetR2Nonlinear(Data, nIndependentVariables, fu, Params, DataIndexLookup)

        End Function

        ''' <summary>
        ''' Uncentred variant in which ssden is the plain sum of squared y. Per column, Σy² exceeds
        ''' the sum of squared deviations by n·mean², so with the same residuals this value is never
        ''' smaller than GetR2Linear's.
        ''' </summary>
        Public Function GetR2Nonlinear(Data()() As Double, nIndependentVariables As Integer, ByVal fu As deleFitFunction, Params As Double(), DataIndexLookup As Dictionary(Of Integer, Integer)) As Double
            Dim ssnum As Double = 0
            Dim ssden As Double = 0

            Dim meanY As Double = Data(nIndependentVariables).Average

            Dim YY() As Double
            ReDim YY(nIndependentVariables - 1)
            Dim ff As Double

            For j = 0 To Data(0).Count - 1
                For k = 0 To nIndependentVariables - 1
                    YY(k) = Data(k)(j)
                Next k
                ff = fu(YY, Data(nIndependentVariables)(j), DataIndexLookup.Item(j), Params)

                ssnum += ff ^ 2
                ssden += Data(nIndependentVariables)(j) ^ 2
            Next j


            Return 1 - (ssnum / ssden)

        End Function

        ''' <summary>
        ''' Shortens the step from OldParameters to NewParameters along its own direction, so the
        ''' new point stops on the first bound it crosses; the result is written into NewParameters
        ''' in place. Constraints(0) holds the lower bounds and Constraints(1) the upper bounds. For
        ''' each parameter outside its bounds, ShiftLocal is the full step divided by the distance
        ''' from the old value to the crossed bound. Dividing the step by it lands that parameter
        ''' exactly on the bound, and the shortest such truncated step wins.
        ''' </summary>
        Public Sub EnforceConstraintsSymmetric(ByVal OldParameters() As Double, ByVal NewParameters() As Double, ByVal Constraints()() As Double)

            'Konzept funktioniert so: 
            'Kehrt einen Vektor  um verändert so den abstand relativ zum unveränderten alten Vektor.
            'Soweit so gut. Die Idee ist nun die: 'Wenn ein Schritt aus dem Gebiet hinauskommt, dann kann man testen, welchen
            'Minimalabstand die ursprüngliche Wand genommen wird. In diesem Wandpunkt wird die Wand getroffen wenn man den Schritt so verkleinert,
            'dass die Unterschiede in Bezug auf den minimalen Abstand Newy-OLDY so klein wird, dass er die gewand exakt schneidet
            'Achja:  Angenommen: der Abstand OLD-Wand ist größer als der Abstand NEW-Wand. Dann ist die Größe "Abstand minwie minold" immer negativ.
            'Teilt man Abstandxneu-altdurch neuer schritt "unterschiedne", dann ist dieser Richtungsvektor größer (weil den die jeweiligen komponenten kleiner als 1)
            'Teilt man dann also xold durch diesen, dann landet man *auf* der wand.
            'Man vergrößert ganz allgemein also den Shift, bis der neue Punkt 'auf' der Wand liegt.
            'ganz logisch.


            Dim ParametersOutsideLastStep As Integer = 0

            Dim nParams As Integer = OldParameters.Count
            Dim DeltaInOldMin(nParams - 1) As Double
            Dim DeltaInOldMax(nParams - 1) As Double
            Dim DeltaNewOld(nParams - 1) As Double

            ' Differences are taken as old minus bound and old minus new, so a ratio s yields new
            ' = old - DeltaNewOld/s.
            For i = 0 To nParams - 1
                DeltaInOldMin(i) = OldParameters(i) - Constraints(0)(i)
                DeltaInOldMax(i) = OldParameters(i) - Constraints(1)(i)
                DeltaNewOld(i) = OldParameters(i) - NewParameters(i)
            Next

            Dim ParamMinOldNew(nParams - 1) As Double
            Dim ParamMaxOldNew(nParams - 1) As Double
            Dim ParamCut(nParams - 1) As Double

            ' A shift of 1 means the full step, and the check at the end leaves NewParameters
            ' untouched unless a bound was crossed.
            Dim shiftbest As Double = 1  'Wie weit weg vom alten Punkt soll der Neue kommen? Erst mal genauso weit
            Dim critbest As Double = Double.PositiveInfinity

            For i = 0 To nParams - 1

                'Wir vergleichen nun jede Wand einzeln. Gibt es für eine Wand einen kritischen punkt, dann checken wir den,
                'ob der eine bessere shift-erlaubt als shift=1. Anschließend wird der beste shift genommen.

                Dim MinimumNewOldi As Double = 0
                ' A value exactly on a bound counts as inside.
                If NewParameters(i) <= Constraints(1)(i) AndAlso NewParameters(i) >= Constraints(0)(i) Then
                    'Nicht in Verbotszone
                Else
                    'außerhalb oder genau auf der Wand
                    If NewParameters(i) < Constraints(0)(i) Then
                        '[neueparameter] kleiner wand 0, alter größer ----> Schnitt unten
                        MinimumNewOldi = DeltaInOldMin(i)
                    Else
                        '[neueparameter] größer wand 1, alter weniger ---> Schnitt mit Wand 1
                        MinimumNewOldi = DeltaInOldMax(i)
                    End If

                    'Das exakte Schnittverhalten legt den benötigten Shift fest
                    Dim ShiftLocal As Double = DeltaNewOld(i) / MinimumNewOldi

                    ' Example: old (0.5, 0.5), new (1.5, 0.7), bounds 0..1. Parameter 0 crosses
                    ' the upper bound with ratio (0.5-1.5)/(0.5-1) = 2, so the cut point is (1.0,
                    ' 0.6) with step length √0.26 ≈ 0.51. When the old value sits exactly on the
                    ' crossed bound, the ratio is infinite, the cut point equals the old point,
                    ' and that zero-length step wins.
                    For j = 0 To nParams - 1
                        ParamCut(j) = OldParameters(j) - DeltaNewOld(j) / ShiftLocal
                    Next

                    ' SumSquares is the squared length of the truncated step, which equals the
                    ' full step's squared length divided by ShiftLocal².
                    Dim SumSquares As Double = 0
                    For j = 0 To nParams - 1
                        SumSquares += (OldParameters(j) - ParamCut(j)) ^ 2
                    Next

                    Dim SqrtSum As Double = Math.Sqrt(SumSquares)

                    ' A shorter truncated step means this bound is reached earlier along the path.
                    ' Keeping the earliest one leaves every other parameter within its bounds at
                    ' the chosen point, provided the old point was inside.
                    If SqrtSum < critbest Then
                        critbest = SqrtSum
                        shiftbest = ShiftLocal
                    End If

                End If
            Next

            ' Every parameter is divided by the same factor, so the step keeps its direction.
            If Not shiftbest = 1 Then
                For i = 0 To nParams - 1
                    NewParameters(i) = OldParameters(i) - DeltaNewOld(i) / shiftbest
                Next
            End If


        End Sub

        ''' <summary>
        ''' Clamps each parameter independently to its bounds; unlike EnforceConstraintsSymmetric,
        ''' this can change the step's direction. OldParameters only supplies the count. If a lower
        ''' bound exceeds its upper bound, the upper one wins because Min is applied last.
        ''' </summary>
        Public Sub EnforceConstraintsSimple(ByVal OldParameters() As Double, ByVal NewParameters() As Double, ByVal Constraints()() As Double)
            For i = 0 To OldParameters.Count - 1
                NewParameters(i) = Math.Min(Math.Max(NewParameters(i), Constraints(0)(i)), Constraints(1)(i))
            Next
        End Sub

        ''' <summary>
        ''' Weighted sum of squared delegate values, Σ wᵢ·rᵢ². Each point writes its own buffer slot
        ''' in parallel and the slots are summed afterwards, so no shared accumulator is needed.
        ''' weights needs at least one entry per point.
        ''' </summary>
        Public Function GetErrorSumQuick(ByVal data()() As Double, ByVal weights() As Double, ByVal funct As deleFitFunction, DataindexLookup As Dictionary(Of Integer, Integer), nIndependentVariables As Integer, ByVal p() As Double) As Double
            Dim buffer(data(0).Count - 1) As Double

            Dim pparallel As New ParallelOptions
            pparallel.MaxDegreeOfParallelism = Me.ParallelismDegree
            Parallel.For(0, data(0).Count,
                         pparallel,
                         Sub(i As Integer)

                             Dim x(nIndependentVariables - 1) As Double
                             Dim y As Double = 0

                             For k = 0 To nIndependentVariables - 1
                                 x(k) = data(k)(i)
                             Next k
                             y = data(nIndependentVariables)(i)
                             Dim res As Double = funct(x, y, DataindexLookup.Item(i), p)
                             Interlocked.Exchange(buffer(i), (res * res) * weights(i))

                         End Sub)

            Return buffer.Sum

        End Function

        ''' <summary>
        ''' Computes the same sum but also stores each unsquared residual in column 1 of bMatrix at
        ''' the 1-based row i+1, so bMatrix needs at least one row per point.
        ''' </summary>
        Public Function GetErrorSumQuick(ByVal data()() As Double, ByVal weights() As Double, ByVal funct As deleFitFunction, DataindexLookup As Dictionary(Of Integer, Integer), nIndependentVariables As Integer, ByVal p() As Double, ByVal bMatrix As Matrix) As Double
            Dim buffer(data(0).Count - 1) As Double

            Dim pparallel As New ParallelOptions
            pparallel.MaxDegreeOfParallelism = Me.ParallelismDegree
            Parallel.For(0, data(0).Count,
                         pparallel,
                         Sub(i As Integer)

                             Dim x(nIndependentVariables - 1) As Double
                             Dim y As Double = 0

                             For k = 0 To nIndependentVariables - 1
                                 x(k) = data(k)(i)
                             Next k
                             y = data(nIndependentVariables)(i)
                             Dim res As Double = funct(x, y, DataindexLookup.Item(i), p)
                             Interlocked.Exchange(buffer(i), (res * res) * weights(i))
                             'und die Matrix: GENERIC!
                             Interlocked.Exchange(bMatrix(i + 1, 1), res)

                         End Sub)

            Return buffer.Sum

        End Function

        ''' <summary>
        ''' Builds the free-parameter map from the fixed indices and counts the free parameters,
        ''' then hands over to the full overload.
        ''' </summary>
        Public Function GetCovarianceMatrix(ByVal data()() As Double, nIndependentVariables As Integer, ByVal p() As Double, FixedIndizes As List(Of Integer), funct As deleFitFunction, DataIndexLookup As Dictionary(Of Integer, Integer), weights() As Double) As Matrix
            'Wichtige Routine.  Verwendet amn sie beim normalen Fitten,
            'Gibt die quadratische Parameter-covariance-matrix aus und gibt als abfallprodukt noch ein Ranking aus, 
            'Welchen Einfluss Parameter auf die anderen haben 

            Dim FitToParamDict As Dictionary(Of Integer, Integer) = GetFixedDictionary(p, FixedIndizes)
            Dim RealParamCount As Integer = p.Count - FixedIndizes.Count
            Return GetCovarianceMatrix(data, nIndependentVariables, p, FitToParamDict, RealParamCount, funct, DataIndexLookup, weights)
        End Function

        ''' <summary>
        ''' Covariance of the free parameters: (JᵀWJ)⁻¹ scaled by the weighted error sum over the
        ''' degrees of freedom, which are points minus free parameters. Rows and columns follow the
        ''' free-parameter order of FitToParamDict, not the full parameter array. Nothing is
        ''' returned when the inverse cannot be formed.
        ''' </summary>
        Public Function GetCovarianceMatrix(ByVal data()() As Double, nIndependentVariables As Integer, ByVal p() As Double, FitToParamDict As Dictionary(Of Integer, Integer), RealParamCount As Integer, funct As deleFitFunction, DataIndexLookup As Dictionary(Of Integer, Integer), weights() As Double) As Matrix
            'Wichtige Routine.  Verwendet amn sie beim normalen Fitten,
            'Gibt die quadratische Parameter-covariance-matrix aus und gibt als abfallprodukt noch ein Ranking aus, 
            'Welchen Einfluss Parameter auf die anderen haben 

            Dim J_As_jwToolMatrix As Matrix = New Matrix(p.Count, data(0).Count)

            ' The Jacobian and the error sum are both evaluated at p; the matrix created on the
            ' line above is replaced here.
            J_As_jwToolMatrix = GetJacobiMatrixFixed(data, nIndependentVariables, funct, DataIndexLookup, p, FitToParamDict)
            Dim FQS As Double = GetErrorSumQuick(data, weights, funct, DataIndexLookup, nIndependentVariables, p)

            ' For 10 points and 3 free parameters, v is 7, and an error sum of 2.1 scales the
            ' inverse by 0.3. With as many points as free parameters, v is 0 and the scale is
            ' infinite or NaN.
            Dim v As Integer = data(0).Count - FitToParamDict.Count  '****** VERÄNDERT!

            'Als nächstes die anscheinend so verlangte Matrixmultiplikation  innerster und äußerster parameter!

            'erst die transponierte, dann die normale
            Dim J_as_jwToolMatrix_t As Matrix = Matrix.Transpose(J_As_jwToolMatrix)

            Dim weighted_JJ As New Matrix(RealParamCount, RealParamCount)
            Dim radius As Integer = RealParamCount

            'radien rein, Parallel sinnlos OK 1
            'Am Ende kommt die Jacobimatrix aller realen Parameter raus! 
            'Die RealParamCount 
            For i As Integer = 1 To radius
                ' weighted_JJ(k, i) sums J(j, i)·J(j, k)·w over all points, reading J(j, k)
                ' through the transpose, so the matrix is symmetric.
                For k As Integer = 1 To radius
                    Dim puffer As Double = 0
                    For j = 1 To data(0).Count
                        puffer += J_As_jwToolMatrix(j, i) * J_as_jwToolMatrix_t(k, j) * weights(j - 1)
                    Next
                    weighted_JJ(k, i) = puffer
                Next
            Next

            'und das Ganze jetzt invertieren:   Laut google geht Invert erst ab PIII. Also probieren wir es erst mal mit der straighten Methode
            'Die Inverse ist NULL, wenn keine lösung gefunden wird. Solche Fälle wir hiermit abgefangen: Die gewichtete JacobiMatrix inveritert: 
            '31.12.2012   ging fast drei Tage lang: Erst   Covmatrix*FQS/n  dann covmatrix *Fqs /(n-1)  zuletzt  covmatrix * fqs/(n-v)


            Dim inv_wJJ As Matrix = Matrix.Inverse(weighted_JJ)

            ' A Nothing inverse is passed straight on, and GetErrors then reports zero errors.
            If inv_wJJ Is Nothing Then
                Return Nothing
            Else
                Return inv_wJJ * (FQS / v)
            End If

        End Function

        ''' <summary>
        ''' Serves callers that only need the standard errors; the covariance matrix is discarded.
        ''' </summary>
        Public Function GetErrors(ByVal data()() As Double, nIndependentVariables As Integer, ByVal p() As Double, FixedIndizes As List(Of Integer), funct As deleFitFunction, DataIndexLookup As Dictionary(Of Integer, Integer), weights() As Double, BestFQS As Double) As Double()
            Dim matrix_unused As Matrix = Nothing
            Return GetErrors(data, nIndependentVariables, p, FixedIndizes, funct, DataIndexLookup, weights, BestFQS, matrix_unused)
        End Function
        ''' <summary>
        ''' Standard errors are the square roots of the covariance diagonal, placed back at each
        ''' free parameter's original index through FitToParamDict. Fixed parameters keep 0. When
        ''' the covariance cannot be formed, every error is 0 and CovMatrix is Nothing, and a
        ''' negative diagonal entry yields NaN for its parameter. The covariance passed out ByRef
        ''' stays in free-parameter order.
        ''' </summary>
        Public Function GetErrors(ByVal data()() As Double, nIndependentVariables As Integer, ByVal p() As Double, FixedIndizes As List(Of Integer), funct As deleFitFunction, DataIndexLookup As Dictionary(Of Integer, Integer), weights() As Double, BestFQS As Double, ByRef CovMatrix As Matrix) As Double()
            'Es wird die Sqr-Wurzel aus der Kovarianzmatrix genutzt, um einen fehler zu erhalten. Dabei kann es NaNs geben. Damit das nicht passiert, ist uns der singularisierens beschieds wurscht
            'Bei diesem SingularsierensDings schrieb ich, dass die Diagonale nicht entfernt werden sollte. Aber wenn das so ist, dann gibt es NIEMALS ein NaN im Ergebnis!
            'also müssen die NaNs immer entfernt werden. Vorsorge!
            'Wichtig beim abstatten von Fehlern: Wie oft wird das Array in einer Ausgabevariablen ausgegeben?
            'Weil eine so abgelegte Covarianzmatrix dann nicht verlorengeht, hmm!
            Dim FitToParamDict As Dictionary(Of Integer, Integer) = GetFixedDictionary(p, FixedIndizes)
            Dim RealParamCount As Integer = p.Count - FixedIndizes.Count

            Dim cov2D As Matrix = GetCovarianceMatrix(data, nIndependentVariables, p, FitToParamDict, RealParamCount, funct, DataIndexLookup, weights)
            ' One entry per parameter, fixed ones included.
            Dim errors(p.GetUpperBound(0)) As Double

            'Wichtig:  Die Fehler sind Wurzel aus der Diagonalelemente G- und c-matrix
            'Passende Zuordnung mithilfe des Dictionaries.

            If Not cov2D Is Nothing Then
                For i = 0 To errors.Count - 1
                    errors(i) = 0
                Next

                For i = 1 To RealParamCount
                    errors(FitToParamDict.Item(i - 1)) = Math.Sqrt(cov2D(i, i))
                    'Errors mit dem Dictionary UMsortieren, um wieder mit dem tatsächlichen parameterindex einzutreffen!
                Next

                CovMatrix = cov2D
            Else
                CovMatrix = Nothing
            End If

            Return errors

        End Function

        ''' <summary>
        ''' Normalises covariance to correlation, cov(r,c)/√(cov(r,r)·cov(c,c)), so positive
        ''' diagonal entries become 1. A row or column whose diagonal entry is 0 is filled with NaN.
        ''' </summary>
        Public Function GetCorrelationMatrix(CovarianceMatrix As Matrix) As Matrix

            'ACHTUNG:   NEgative Diagonalelement ergibt NaN, Null im Nenner aus ! NChts!

            Dim CorrelationMatrix As New Matrix(CovarianceMatrix.Rows, CovarianceMatrix.Columns)

            ' Matrix indices are 1-based.
            For zeile = 1 To CorrelationMatrix.Rows
                Dim nullde As Boolean = False
                If CovarianceMatrix(zeile, zeile) = 0 Then
                    nullde = True
                End If
                For spalte = 1 To CorrelationMatrix.Columns
                    Dim nullspalte As Boolean = nullde
                    If CovarianceMatrix(spalte, spalte) = 0 Then nullspalte = True

                    If Not nullspalte Then
                        CorrelationMatrix(zeile, spalte) = CovarianceMatrix(zeile, spalte) / (Math.Sqrt(CovarianceMatrix(zeile, zeile)) * Math.Sqrt(CovarianceMatrix(spalte, spalte)))
                    Else
                        CorrelationMatrix(zeile, spalte) = Double.NaN
                    End If
                Next
            Next
            Return CorrelationMatrix
        End Function

        ''' <summary>
        ''' Packs a FitResult for parameters that were not iterated: the weighted error sum at
        ''' InitialParams, zero errors, zero iterations and, on request, both R² values. ChiSquared
        ''' divides by points minus all parameters, fixed ones included, whereas the covariance uses
        ''' only the free parameters.
        ''' </summary>
        Public Function GetNonfittedResult(Data()() As Double, nIndependentVariables As Integer, WeightsLin() As Double, DataIndexLookup As Dictionary(Of Integer, Integer), funct As deleFitFunction, InitialParams() As Double, CalculateR2 As Boolean, ExitMessage As FitResult.ReturnMessage) As FitResult
            Dim Result As New FitResult

            Dim ErrorSum As Double = GetErrorSumQuick(Data, WeightsLin, funct, DataIndexLookup, nIndependentVariables, InitialParams)

            Result.ErrorSum = ErrorSum
            Dim Errors(InitialParams.Count - 1) As Double
            Result.Errors = Errors
            Result.FitParams = InitialParams
            Result.ChiSquared = (ErrorSum / (Data(0).Count - InitialParams.Count))
            Result.Iterations = 0
            Result.Message = FitResult.ReturnMessage.AllOK
            If CalculateR2 Then
                Result.Rsquared_L = GetR2Linear(Data, nIndependentVariables, funct, InitialParams, DataIndexLookup)
                Result.Rsquared_NL = GetR2Nonlinear(Data, nIndependentVariables, funct, InitialParams, DataIndexLookup)
            End If
            ' ExitMessage replaces the AllOK set above, so the caller decides the message, while
            ' Success is always reported as True.
            Result.Message = ExitMessage
            Result.Success = True
            Result.SuccessfulIterations = 0
            Return Result

        End Function

        ''' <summary>
        ''' CentralDiff2 selects the two-point central difference, CentralDiff4 the five-point one
        ''' whose error falls with h⁴, and Ridder the extrapolation with a two-point fallback.
        ''' </summary>
        Public Enum enDerivative
            CentralDiff2
            CentralDiff4
            Ridder
        End Enum

    End Class
End Namespace
