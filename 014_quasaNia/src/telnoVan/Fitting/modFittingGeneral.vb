Imports System.Threading.Tasks
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Fitting

    ''' <summary>
    ''' General Fitting Functions
    ''' </summary>
    Public Module modFittingGeneral

        ''' <summary>
        ''' checks, whether the given data array containes at least nIndependantVars vectors
        ''' </summary>
        Friend Function IsDataOK(data As Double()(), nIndependantVars As Integer) As Boolean
            ' Needs every independent column plus at least one y column, and each column must be
            ' non-empty. Equal column lengths are not checked here.
            If data Is Nothing OrElse data.Count < (nIndependantVars + 1) Then Return False
            For ln = 0 To data.Count - 1
                If data(ln) Is Nothing OrElse data(ln).Count = 0 Then Return False
            Next
            Return True
        End Function

        ''' <summary>
        ''' calculates the derivative of a function f at x
        ''' </summary>
        ''' <param name="f">ficticious function object, with nMinimizationParameter minimization (fit parameter)</param>
        ''' <param name="x">the independent value</param>
        ''' <param name="params">array of all parameters (independant and dependant, in order of the lateron passed function list</param>
        ''' <returns>the numeric derivative at x</returns>
        Friend Function GetDerivativeFinDif(f As Func(Of Double, Double(), Double), x As Double, params As Double()) As Double
            Dim currentX As Double = x
            ' Uses a relative central step, for example about 1.49e-6 at x = 100.
            Dim StepSize As Double = 0.00000001489966443 * Math.Abs(currentX)
            If StepSize = 0.0 Then StepSize = 0.0000001
            x = currentX + StepSize
            Dim x1 As Double = f(x, params)
            x = currentX - StepSize
            Dim x0 As Double = f(x, params)
            x = currentX
            Return (x1 - x0) / (2 * StepSize)
        End Function

        ''' <summary>
        ''' calculates the derivative of a multivar function f to its nFitParameter
        ''' </summary>
        ''' <param name="f">ficticious function object, with nMinimizationParameter minimization (fit parameter)</param>
        ''' <param name="x">array of independent data (x1, x2, ...., nIPs, YValue, IPValueIndexDictIndex</param>
        ''' <param name="TargetIndex">Index of the Parameter that shall be derived. The f-Object doesn't know, that it shall calculate the derivative.</param>
        ''' <returns>the numeric derivative at x</returns>
        Private Function GetFinDif(f As deleFitFunction, x As Double(), y As Double, IndependentIndex As Integer, params As Double(),
                                   TargetIndex As Integer, Stepsize As Double) As Double
            ' The params array is changed in place and restored before returning. A caller that
            ' runs this in parallel must therefore pass its own copy of the array, as the Jacobian
            ' builders do.
            Dim currentVal As Double = params(TargetIndex)
            params(TargetIndex) += StepSize
            Dim s1 As Double = params(TargetIndex)
            Dim x1 As Double = f(x, y, IndependentIndex, params)
            params(TargetIndex) = currentVal - StepSize
            Dim s0 As Double = params(TargetIndex)
            Dim x0 As Double = f(x, y, IndependentIndex, params)
            params(TargetIndex) = currentVal
            ' Dividing by s1 - s0 instead of 2 * Stepsize uses the difference that was actually
            ' stored after rounding. This keeps the quotient consistent when adding the step
            ' changes the parameter by a slightly different amount.
            Return (x1 - x0) / (s1 - s0)
        End Function

        ''' <summary>
        ''' calculates the derivative of a multivar function f to its nFitParameter
        ''' </summary>
        ''' <param name="f">ficticious function object, with nMinimizationParameter minimization (fit parameter)</param>
        ''' <param name="x">array of independent data (x1, x2, ...., nIPs, YValue, IPValueIndexDictIndex</param>
        ''' <param name="TargetIndex">Index of the Parameter that shall be derived. The f-Object doesn't know, that it shall calculate the derivative.</param>
        ''' <returns>the numeric derivative at x</returns>
        Private Function GetDerivativeFinDif(f As deleFitFunction, x As Double(), y As Double, IndependentIndex As Integer, params As Double(),
                                   TargetIndex As Integer) As Double
            ' Uses a relative central step, for example 2.98e-8 for a parameter value of 2.0. A
            ' parameter of exactly zero gets the absolute step 1e-7 instead.
            Dim StepSize As Double
            Dim currentVal As Double = params(TargetIndex)
            If currentVal = 0.0 Then
                StepSize = 0.0000001
            Else
                StepSize = 0.00000001489966443 * Math.Abs(currentVal)
            End If
            Dim deriv As Double = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, StepSize)
            If Not Double.IsNaN(deriv) AndAlso Not Double.IsInfinity(deriv) Then Return deriv

            ' This is reached only when the first quotient is NaN or infinite. Each round tries a
            ' step five times smaller and then one five times larger. With a start of 1e-7, the
            ' first round tries 2e-8 and 5e-7, and the next 4e-9 and 2.5e-6. There are at most 16
            ' rounds.
            Dim i As Integer = 0
            Dim StepSizeFast As Double = StepSize * 5.0
            Dim StepSizeSlow As Double = StepSize / 5.0

            Dim der1 As Double

            Do
                der1 = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, StepSizeSlow)
                If Not Double.IsNaN(der1) AndAlso Not Double.IsInfinity(der1) Then
                    Return der1
                End If

                Dim der2 As Double = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, StepSizeFast)
                If Not Double.IsNaN(der2) AndAlso Not Double.IsInfinity(der2) Then
                    Return der2
                End If

                StepSizeFast *= 5.0
                StepSizeSlow /= 5.0

                i += 1
            Loop While i <= 15

            ' If no step gave a finite value, the last smaller-step result is returned, so the
            ' result may still be NaN or infinite.
            Return der1
        End Function

        Friend Function GetDerivative(f As deleFitFunction, x As Double(), y As Double, IndependentIndex As Integer, params As Double(),
                                      TargetIndex As Integer) As Double
            ' Uses the finite-difference version. The Ridder variant is a separate entry point.
            Return GetDerivativeFinDif(f, x, y, IndependentIndex, params, TargetIndex)
        End Function

        ''' <summary>
        ''' Ridder-style extrapolation. Each column shrinks the step by 1.4 and combines it with the
        ''' previous column using powers of CON2 (1.96). err returns the smallest estimated error,
        ''' and ans is the entry that had it.
        ''' </summary>
        Friend Function DoGetDerivativeRidder(f As deleFitFunction, x As Double(), y As Double, IndependentIndex As Integer, params As Double(),
                                              TargetIndex As Integer, hMarg As Double, ByRef err As Double) As Double
            Const CON2 = 1.4 ^ 2
            Dim Val As Double
            Dim j As Integer, K As Integer
            Dim errt As Double
            Dim fac As Double
            Dim ans As Double
            Dim a(9, 9) As Double
            err = 1.0E+30
            ' The start step is params(TargetIndex) * hMarg, but never below 1e-10, so a zero or
            ' negative parameter starts at 1e-10.
            Val = Math.Max(params(TargetIndex) * hMarg, 0.0000000001)
            a(0, 0) = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, Val)
            K = 2
            Do
                Val /= 1.4
                a(0, K - 1) = GetFinDif(f, x, y, IndependentIndex, params, TargetIndex, Val)
                fac = CON2
                For j = 2 To K
                    a(j - 1, K - 1) = (a(j - 2, K - 1) * fac - a(j - 2, K - 2)) / (fac - 1)
                    fac = CON2 * fac
                    errt = Math.Max(Math.Abs(a(j - 1, K - 1) - a(j - 2, K - 1)), Math.Abs(a(j - 1, K - 1) - a(j - 2, K - 2)))
                    If errt <= err Then
                        err = errt
                        ans = a(j - 1, K - 1)
                    End If
                Next j
                ' Stops once the newest higher-order estimate has drifted by at least twice the
                ' best error, because further shrinking only adds noise. The table is 10 by 10,
                ' which is why K is capped at 10.
                If Math.Abs(a(K - 1, K - 1) - a(K - 2, K - 2)) >= (2 * err) Then
                    Exit Do
                End If
                K += 1
            Loop While K <= 10

            Return ans
        End Function

        Friend Function GetDerivativeRidder(f As deleFitFunction, x As Double(), y As Double, IndependentIndex As Integer, params As Double(),
                                            TargetIndex As Integer) As Double
            Const hMarg As Double = 0.3
            Dim err As Double = 0.0
            Dim ans As Double
            Dim CurrentHMarg As Double = hMarg

            Dim i As Integer = 1
            Do
                err = 0.0#
                ans = DoGetDerivativeRidder(f, x, y, IndependentIndex, params, TargetIndex, CurrentHMarg, err)
                ' Retries with a smaller start fraction while the estimated error is above 10% of
                ' the parameter value. The fraction goes 0.3, 0.2, 0.133 and so on, for at most 10
                ' tries, and the last answer is returned even if it never met the limit.
                If (err / Math.Abs(params(TargetIndex))) > 0.1 Then
                    CurrentHMarg /= (1.5)
                Else
                    Return ans
                End If
                i += 1
            Loop While i <= 10

            Return ans
        End Function

        ''' <summary>
        ''' returns the dictionary, that connects the index of each fitted parameter with the index of the real parameter (fixed parameters are skipped)
        ''' </summary>
        ''' <param name="InitialParams">all parameters</param>
        ''' <param name="FixedIndizes">the list of the fixed parameters (Indizes, of course)</param>
        ''' <returns>Dictionary connecting fittedparameters with parameters</returns>
        Public Function GetFixedDictionary(InitialParams As Double(), FixedIndizes As List(Of Integer)) As Dictionary(Of Integer, Integer)
            ' Maps fitted-parameter indices to real indices by skipping the fixed ones. Example: 5
            ' parameters with {1, 3} fixed give 0→0, 1→2, 2→4.
            Dim retVal As New Dictionary(Of Integer, Integer)
            Dim ParamIndex As Integer = 0
            For FitIndex As Integer = 0 To InitialParams.Count - FixedIndizes.Count - 1
                Do While FixedIndizes.Contains(ParamIndex)
                    ParamIndex += 1
                Loop
                retVal.Add(FitIndex, ParamIndex)
                ParamIndex += 1
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' calculates the covariance Matrix of the best fit parameter for a given fit
        ''' thus, it doesn't calculate the true covariancematrix, but it returns the covariance matrix looked up from fitting parameters to the true parameter
        ''' </summary>
        ''' <param name="data">the data that has been fitted</param>
        ''' <param name="nIndependentVariables">the number of independent variables in the rounded data</param>
        ''' <param name="p">the best fittet parameters</param>
        ''' <param name="FixedIndizes">the list of the fixed parameters (Indizes, of course)</param>
        ''' <param name="funct">the function to be fittet</param>
        ''' <param name="DataIndexLookup">the dictionary, that connected the datapoint with the dependant variable</param>
        ''' <param name="weights">The weights to the datapoints</param>
        Public Function GetCovarianceMatrix(data As Double()(),
                                            nIndependentVariables As Integer,
                                            p As Double(),
                                            FixedIndizes As List(Of Integer),
                                            funct As deleFitFunction,
                                            DataIndexLookup As Dictionary(Of Integer, Integer),
                                            weights As Double(),
                                            MaxParallelDegree As Integer) As Matrix

            ' FixedIndizes must hold distinct indices that lie within p.
            Dim FitToParamDict As Dictionary(Of Integer, Integer) = GetFixedDictionary(p, FixedIndizes)
            Dim RealParamCount As Integer = p.Count - FixedIndizes.Count
            Return GetCovarianceMatrix(data, nIndependentVariables, p, FitToParamDict, RealParamCount, funct, DataIndexLookup, weights, MaxParallelDegree)
        End Function

        ''' <summary>
        ''' calculates the covariance Matrix of the best fit parameter for a given fit
        ''' thus, it doesn't calculate the true covariancematrix, but it returns the covariance matrix looked up from fitting parameters to the true parameter
        ''' </summary>
        ''' <param name="data">the data that has been fitted</param>
        ''' <param name="nIndependentVariables">the number of independent variables in the rounded data</param>
        ''' <param name="p">the best fittet parameters</param>
        ''' <param name="FitToParamDict">Dictionary connecting fittedparameters with parameters</param>
        ''' <param name="RealParamCount">Count of the real parameters</param>
        ''' <param name="funct">the function to be fittet</param>
        ''' <param name="DataIndexLookup">the dictionary, that connected the datapoint with the dependant variable</param>
        ''' <param name="weights">The weights to the datapoints</param>
        Public Function GetCovarianceMatrix(data As Double()(),
                                            nIndependentVariables As Integer,
                                            p As Double(),
                                            FitToParamDict As Dictionary(Of Integer, Integer),
                                            RealParamCount As Integer,
                                            funct As deleFitFunction,
                                            DataIndexLookup As Dictionary(Of Integer, Integer),
                                            weights As Double(),
                                            MaxParallelDegree As Integer) As Matrix

            ' The result is indexed by fitted parameter (1-based) and not by real parameter.
            ' GetErrors maps it back through FitToParamDict.
            Dim ErrInverted As Matrix
            Dim jacobiAT As Matrix

            Dim JacobiMatrix As Matrix = New Matrix(p.Count, data(0).Count)
            JacobiMatrix = GetJacobiMatrixFixed(data, nIndependentVariables, funct, DataIndexLookup, p, FitToParamDict, MaxParallelDegree)

            Dim ChiSquare As Double = GetErrorSumQuick(data, weights, funct, DataIndexLookup, nIndependentVariables, p, MaxParallelDegree)
            ' The degrees of freedom are the number of points minus the number of fitted
            ' parameters only. The fit has to have more points than fitted parameters.
            Dim DegreeOfFreedom As Integer = data(0).Count - FitToParamDict.Count

            jacobiAT = Matrix.Transpose(JacobiMatrix)
            Dim JtJ As New Matrix(RealParamCount, RealParamCount)
            ' Builds Jᵀ W J: entry (k, i) is the sum over points l of J(l,i)·J(l,k)·w(l).
            ' RealParamCount must equal the number of Jacobian columns.
            For i As Integer = 1 To RealParamCount
                For k As Integer = 1 To RealParamCount
                    Dim value As Double = 0
                    For l As Integer = 1 To data(0).Count
                        value += JacobiMatrix(l, i) * jacobiAT(k, l) * weights(l - 1)
                    Next
                    JtJ(k, i) = value
                Next
            Next
            ErrInverted = Matrix.Inverse(JtJ)
            ' A singular Jᵀ W J gives no inverse, and callers get Nothing.
            If ErrInverted Is Nothing Then Return Nothing

            ' Scales the inverse by the reduced chi-square. Example: a chi-square of 12 with 100
            ' points and 4 fitted parameters gives a factor of 12/96 = 0.125.
            Return ErrInverted * (ChiSquare / DegreeOfFreedom)
        End Function

        ''' <summary>
        ''' calculates the Errors of the fitting as defined in Prob (15.6.4) of Numerical Recipy, second Edition
        ''' thus, it doesn't calculate the true errors, but it returns the error array looked up from fitting parameters to the true parameter
        ''' </summary>
        ''' <param name="data">the data that has been fitted</param>
        ''' <param name="nIndependentVariables">the number of independant variables within the data</param>
        ''' <param name="p">the final parameters</param>
        ''' <param name="funct">the funtion that was used</param>
        ''' <param name="BestFQS">the Error Sum of the final parameters</param>
        ''' <returns>the error per fitting parameter (errors will be set to 0 for fixed parameters!)</returns>
        Public Function GetErrors(data As Double()(),
                                  nIndependentVariables As Integer,
                                  p As Double(),
                                  FixedIndizes As List(Of Integer),
                                  funct As deleFitFunction,
                                  DataIndexLookup As Dictionary(Of Integer, Integer),
                                  weights As Double(),
                                  BestFQS As Double,
                                  MaxParallelDegree As Integer) As Double()
            Return GetErrors(data, nIndependentVariables, p, FixedIndizes, funct, DataIndexLookup, weights, BestFQS, MaxParallelDegree, Nothing)
        End Function

        ''' <summary>
        ''' calculates the Errors of the fitting as defined in Prob (15.6.4) of Numerical Recipy, second Edition
        ''' thus, it doesn't calculate the true errors, but it returns the error array looked up from fitting parameters to the true parameter
        ''' </summary>
        ''' <param name="data">the data that has been fitted</param>
        ''' <param name="nIndependentVariables">the number of independant variables within the data</param>
        ''' <param name="p">the final parameters</param>
        ''' <param name="funct">the funtion that was used</param>
        ''' <param name="BestFQS">the Error Sum of the final parameters</param>
        ''' <param name="CovMatrix">returns the covariance matrix of the best fit</param>
        ''' <returns>the error per fitting parameter (errors will be set to 0 for fixed parameters!)</returns>
        Public Function GetErrors(data As Double()(),
                                  nIndependentVariables As Integer,
                                  p As Double(),
                                  FixedIndizes As List(Of Integer),
                                  funct As deleFitFunction,
                                  DataIndexLookup As Dictionary(Of Integer, Integer),
                                  weights As Double(),
                                  BestFQS As Double,
                                  MaxParallelDegree As Integer,
                                  ByRef CovMatrix As Matrix) As Double()
            Dim FitToParamDict As Dictionary(Of Integer, Integer) = GetFixedDictionary(p, FixedIndizes)
            Dim RealParamCount As Integer = p.Count - FixedIndizes.Count

            Dim ErrInverted As Matrix
            ErrInverted = GetCovarianceMatrix(data, nIndependentVariables, p, FitToParamDict, RealParamCount, funct, DataIndexLookup, weights, MaxParallelDegree)

            ' The array has one slot per real parameter. Fixed parameters stay 0, and every slot
            ' is 0 when no covariance could be computed.
            Dim ret(p.GetUpperBound(0)) As Double
            If ErrInverted IsNot Nothing Then
                For i As Integer = 0 To ret.Count - 1 : ret(i) = 0.0 : Next
                For i As Integer = 1 To RealParamCount
                    ' The diagonal entry i belongs to fitted parameter i - 1, so FitToParamDict
                    ' puts the error into the slot of the real parameter.
                    ret(FitToParamDict(i - 1)) = Math.Sqrt(ErrInverted(i, i))
                Next
                CovMatrix = ErrInverted
            Else
                CovMatrix = Nothing

            End If
            Return ret
        End Function

        ''' <summary>
        ''' Calculates the correlation Matrix from the covariance matrix
        ''' the matrix is implemented in a way, that r(i,k) means, how much the ith parameter is influenced by changes of the kth parameter.
        ''' Thus it's not symmetric!
        ''' </summary>
        ''' <param name="CovarianceMatrix">the covariance matrix</param>
        ''' <returns>the correlation matrix</returns>
        Public Function GetCorrelationMatrix(CovarianceMatrix As Matrix) As Matrix
            Dim ret As New Matrix(CovarianceMatrix.Rows, CovarianceMatrix.Columns)
            For i As Integer = 1 To ret.Rows
                ' A zero variance gives NaN instead of a division by zero. hasZeros is set per
                ' entry, so only entries whose row or column variance is zero are NaN.
                For k As Integer = 1 To ret.Columns
                    Dim hasZeros As Boolean = (CovarianceMatrix(i, i) = 0 OrElse CovarianceMatrix(k, k) = 0)
                    If Not hasZeros Then
                        ret(i, k) = CovarianceMatrix(i, k) / (Math.Sqrt(CovarianceMatrix(i, i)) * Math.Sqrt(CovarianceMatrix(k, k)))
                    Else
                        ret(i, k) = Double.NaN
                    End If
                Next
            Next
            Return ret
        End Function


        ''' <summary>
        ''' calculates a quick error value (the error sum of squares)
        ''' </summary>
        ''' <param name="data">the data, that shall be used</param>
        ''' <param name="funct">the function, the data shall be fitted to</param>
        ''' <param name="DataindexLookup">The dictionary, that contains the lookup from datapointindex to the independent part of the data</param>
        ''' <param name="nIndependentVariables">number of independent variables</param>
        ''' <param name="p">the parameter with which the error shall be calculated</param>
        ''' <returns>the error sum as Double</returns>
        Public Function GetErrorSumQuick(data As Double()(),
                                         weights As Double(),
                                         funct As deleFitFunction,
                                         DataindexLookup As Dictionary(Of Integer, Integer),
                                         nIndependentVariables As Integer,
                                         p As Double(),
                                         MaxParallelDegree As Integer) As Double

            ' Each point writes only its own slot, and the sum is formed after the loop, so the
            ' result does not depend on how threads are scheduled.
            Dim SumOfSquares(data(0).Count - 1) As Double
            Dim options As New ParallelOptions() With {
                .MaxDegreeOfParallelism = MaxParallelDegree
            }
            Parallel.For(0, data(0).Count, options, Sub(i)
                                                        Dim datapart(nIndependentVariables - 1) As Double
                                                        Dim datapointY As Double = 0.0
                                                        For k As Integer = 0 To nIndependentVariables - 1
                                                            datapart(k) = data(k)(i)
                                                        Next
                                                        datapointY = data(nIndependentVariables)(i)
                                                        Dim valt As Double = funct(datapart, datapointY, DataindexLookup(i), p)
                                                        ' The residual returned by funct is squared and
                                                        ' weighted, so weights must have one entry per
                                                        ' point.
                                                        Dim vall As Double = valt * valt * weights(i)
                                                        Threading.Interlocked.Exchange(SumOfSquares(i), vall)
                                                    End Sub)
            Return SumOfSquares.Sum
        End Function

        ''' <summary>
        ''' calculates the ErrorSumQuick from the residual Matrix
        ''' </summary>
        Public Function GetErrorSumQuick(data As Double()(),
                                         weights As Double(),
                                         funct As deleFitFunction,
                                         DataindexLookup As Dictionary(Of Integer, Integer),
                                         nIndependentVariables As Integer,
                                         p As Double(),
                                         MaxParallelDegree As Integer,
                                         bMatrix As Matrix) As Double

            Dim SumOfSquares(data(0).Count - 1) As Double
            Dim options As New ParallelOptions() With {
                .MaxDegreeOfParallelism = MaxParallelDegree
            }
            Parallel.For(0, data(0).Count, options, Sub(i)
                                                        Dim datapart(nIndependentVariables - 1) As Double
                                                        Dim datapointY As Double = 0.0
                                                        For k As Integer = 0 To nIndependentVariables - 1
                                                            datapart(k) = data(k)(i)
                                                        Next
                                                        datapointY = data(nIndependentVariables)(i)
                                                        Dim valt As Double = funct(datapart, datapointY, DataindexLookup(i), p)
                                                        Dim vall As Double = valt * valt * weights(i)
                                                        Threading.Interlocked.Exchange(SumOfSquares(i), vall)
                                                        ' Also stores the raw residual of point i in row i +
                                                        ' 1 of bMatrix (1-based). bMatrix needs at least as
                                                        ' many rows as there are points.
                                                        Threading.Interlocked.Exchange(bMatrix(i + 1, 1), valt)
                                                    End Sub)
            Return SumOfSquares.Sum
        End Function

        ''' <summary>
        ''' calculates the Jacobian matrix of the f ) (p) = Somme (yi - f(xi;pj))²
        ''' </summary>
        ''' <param name="data">the data to be fittet</param>
        ''' <param name="nIndependentVariables">number of independent variables</param>
        ''' <param name="funct">the funtion object to be fittet</param>
        ''' <param name="DataIndexLookup">the dictionary, that connects the datavalue to the datapoint</param>
        ''' <param name="currentparams">the current parameter values</param>
        ''' <param name="FitToParamDict">Dictionary that connects the fitparameter with the real parameter</param>
        ''' <returns>a matrix with the Jacobian</returns>
        Friend Function GetJacobiMatrixFixed2(data As Double()(),
                                              nIndependentVariables As Integer,
                                              funct As deleFitFunction,
                                              DataIndexLookup As Dictionary(Of Integer, Integer),
                                              currentparams As Double(),
                                              FitToParamDict As Dictionary(Of Integer, Integer),
                                              ParallelDegree As Integer) As Matrix

            ' The Jacobian has one row per data point and one column per fitted parameter, both
            ' 1-based. Only fitted parameters get columns.
            Dim nDependentVariables As Integer = data.Count - nIndependentVariables

            Dim retval As New Matrix(data(0).Count, FitToParamDict.Count)

            For zeile As Integer = 1 To data(0).Count
                For spalte As Integer = 1 To FitToParamDict.Count
                    Dim realIndex = spalte
                    Dim avar As Double() = New Double(nIndependentVariables - 1) {}
                    For i As Integer = 0 To nIndependentVariables - 1
                        avar(i) = data(i)(zeile - 1)
                    Next
                    Dim yValue = data(nIndependentVariables)(zeile - 1)

                    ' A fresh copy is made for each cell because the finite difference shifts the
                    ' parameter inside the array it is given.
                    Dim paramCopy = New Double(currentparams.Count - 1) {}
                    currentparams.CopyTo(paramCopy, 0)
                    Dim derivative As Double = GetDerivative(funct, avar, yValue, DataIndexLookup(zeile - 1), paramCopy, FitToParamDict(realIndex - 1))
                    retval(zeile, spalte) = derivative
                Next
            Next
            Return retval
        End Function

        ''' <summary>
        ''' calculates the Jacobian matrix of the f ) (p) = Somme (yi - f(xi;pj))²
        ''' </summary>
        ''' <param name="data">the data to be fittet</param>
        ''' <param name="nIndependentVariables">number of independent variables</param>
        ''' <param name="funct">the funtion object to be fittet</param>
        ''' <param name="DataIndexLookup">the dictionary, that connects the datavalue to the datapoint</param>
        ''' <param name="currentparams">the current parameter values</param>
        ''' <param name="FitToParamDict">Dictionary that connects the fitparameter with the real parameter</param>
        ''' <returns>a matrix with the Jacobian</returns>
        Friend Function GetJacobiMatrixFixed(data As Double()(),
                                             nIndependentVariables As Integer,
                                             funct As deleFitFunction,
                                             DataIndexLookup As Dictionary(Of Integer, Integer),
                                             currentparams As Double(),
                                             FitToParamDict As Dictionary(Of Integer, Integer),
                                             ParallelDegree As Integer) As Matrix

            Dim nDependentVariables As Integer = data.Count - nIndependentVariables

            Dim retval As Matrix = New Matrix(data(0).Count, FitToParamDict.Count)

            Dim options As New ParallelOptions() With {
                .MaxDegreeOfParallelism = ParallelDegree
            }
            ' Parallel over rows. Each iteration writes only the cells of its own row, and each
            ' cell uses its own parameter copy.
            Parallel.For(1, data(0).Count + 1, options, Sub(zeile)
                                                            For spalte As Integer = 1 To FitToParamDict.Count
                                                                Dim realIndex = spalte
                                                                Dim avar As Double() = New Double(nIndependentVariables - 1) {}
                                                                For i As Integer = 0 To nIndependentVariables - 1
                                                                    avar(i) = data(i)(zeile - 1)
                                                                Next
                                                                Dim yValue = data(nIndependentVariables)(zeile - 1)

                                                                ' A fresh copy is made for each cell because the
                                                                ' finite difference shifts the parameter inside the
                                                                ' array it is given. A shared array would be changed
                                                                ' by other rows at the same time.
                                                                Dim paramCopy = New Double(currentparams.Count - 1) {}
                                                                currentparams.CopyTo(paramCopy, 0)
                                                                Dim derivative As Double = GetDerivative(funct, avar, yValue, DataIndexLookup(zeile - 1), paramCopy, FitToParamDict(realIndex - 1))
                                                                Threading.Interlocked.Exchange(retval(zeile, spalte), derivative)
                                                            Next
                                                        End Sub)

            Return retval
        End Function

        Friend Function GetJacobiMatrixFixed1(data As Double()(),
                                              nIndependentVariables As Integer,
                                              funct As deleFitFunction,
                                              DataIndexLookup As Dictionary(Of Integer, Integer),
                                              currentparams As Double(),
                                              FitToParamDict As Dictionary(Of Integer, Integer),
                                              ParallelDegree As Integer) As Matrix


            Dim nDependentVariables As Integer = data.Count - nIndependentVariables

            Dim retval As Matrix = New Matrix(data(0).Count, FitToParamDict.Count)

            Dim options As New ParallelOptions
            options.MaxDegreeOfParallelism = -1

            ' The number of tasks is clamped to between 1 and 4, so a ParallelDegree of 8 still
            ' runs 4 tasks. Each task takes a block of about ceil(points / tasks) rows.
            Dim maxParallelDegree = Math.Min(Math.Max(1, ParallelDegree), 4)

            Dim tasks As New List(Of Task)

            Dim ParallelMax As Integer = Math.Ceiling(data(0).Count / maxParallelDegree)

            Dim RightMatrixColumns As Integer = FitToParamDict.Count

            For i = 0 To maxParallelDegree - 1
                Dim startRow As Integer = i * ParallelMax + 1
                Dim endRow As Integer = Math.Min(data(0).Count - 1, startRow + ParallelMax - 1) + 1

                tasks.Add(Task.Run(Sub()
                                       For zeile As Integer = startRow To endRow
                                           For spalte As Integer = 1 To RightMatrixColumns
                                               Dim realIndex = spalte
                                               Dim avar As Double() = New Double(nIndependentVariables - 1) {}
                                               For k As Integer = 0 To nIndependentVariables - 1
                                                   avar(k) = data(k)(zeile - 1)
                                               Next
                                               Dim yValue = data(nIndependentVariables)(zeile - 1)

                                               Dim paramCopy = New Double(currentparams.Count - 1) {}
                                               currentparams.CopyTo(paramCopy, 0)
                                               Dim derivative As Double = GetDerivative(funct, avar, yValue, DataIndexLookup(zeile - 1), paramCopy, FitToParamDict(realIndex - 1))
                                               Threading.Interlocked.Exchange(retval(zeile, spalte), derivative)
                                           Next
                                       Next
                                   End Sub))
            Next

            ' All tasks must finish before the matrix is returned, because they fill it
            ' concurrently.
            Task.WaitAll(tasks.ToArray)
            Return retval

        End Function

        ''' <summary>
        ''' adding the quadraic errors
        ''' </summary>
        ''' <param name="d">List of values to add up</param>
        ''' <returns>The added values</returns>
        Friend Function SumOfSquares(d As Double()) As Double
            ' The values are not weighted, and an empty array gives 0.
            Dim ret As Double = 0
            For i As Integer = 0 To d.Count - 1
                ret += d(i) * d(i)
            Next
            Return ret
        End Function

        ''' <summary>
        ''' Returns the dictionary, that looks up the Y-Data index from the ndependendent variables
        ''' </summary>
        ''' <param name="nDependentVariables">Number of dependant variables in the fully rounded dataset</param>
        ''' <param name="XYData">The rounded data</param>
        ''' <returns>Dictionary, that matches the index of the yData with the common index</returns>
        Public Function GetDataIndexLookup(nDependentVariables As Integer,
                                           XYData As Double()()) As Dictionary(Of Integer, Integer)
            ' Maps each flattened point index to its dependent-variable index, in the same order
            ' as GetDataFromXYData stacks them. Example: 2 dependent variables with 3 points give
            ' 0,0,0,1,1,1.
            Dim retVal As New Dictionary(Of Integer, Integer)
            Dim counter As Integer = 0
            For quantity = 0 To nDependentVariables - 1
                For point As Integer = 1 To XYData(0).Count
                    retVal.Add(counter, quantity)
                    counter += 1
                Next
            Next
            Return retVal
        End Function

        ''' <summary>
        ''' returns the data, resorted from the xydata-structure
        ''' </summary>
        ''' <param name="XYData">The original data</param>
        ''' <param name="nIndependentVariables">Number of independent variables</param>
        ''' <returns>The data in Data-Format</returns>
        Public Function GetDataFromXYData(XYData As Double()(),
                                          nIndependentVariables As Integer, ByRef nDependentVariables As Integer) As Double()()
            Dim retVal(nIndependentVariables - 1) As List(Of Double)
            For i As Integer = 0 To nIndependentVariables - 1
                retVal(i) = New List(Of Double)
            Next

            Dim YList As New List(Of Double)

            For YIndex As Integer = 0 To nDependentVariables - 1
                For i As Integer = 0 To XYData(0).Count - 1
                    For k = 0 To nIndependentVariables - 1
                        retVal(k).Add(XYData(k)(i))
                    Next
                    YList.Add(XYData(nIndependentVariables + YIndex)(i))
                Next
            Next
            Dim RetXYData As Double()() = New Double(nIndependentVariables)() {}
            For i As Integer = 0 To retVal.Count - 1
                RetXYData(i) = retVal(i).ToArray
            Next
            RetXYData(nIndependentVariables) = YList.ToArray

            ' The caller's count becomes 1, because the result now has a single stacked y column.
            nDependentVariables = 1

            Return RetXYData
        End Function

        Public Function GetWeightList(Weights As Double()()) As Double()
            ' Flattens row by row, so Weights(i) has to belong to dependent variable i for the
            ' weights to line up with the stacked data.
            Dim RetList As New List(Of Double)
            For i As Integer = 0 To Weights.Count - 1
                For j As Integer = 0 To Weights(i).Count - 1
                    RetList.Add(Weights(i)(j))
                Next
            Next
            Return RetList.ToArray
        End Function

        Public Function GetR2Linear(Data As Double()(), nIndependentVariables As Integer, fu As deleFitFunction, Params As Double(), DataIndexLookup As Dictionary(Of Integer, Integer)) As Double
            Dim SumOfErrors As Double = 0
            Dim ValueofInterest As Double = 0
            Dim Average As Double = Data(nIndependentVariables).Average
            ' The total sum of squares is taken around the mean of each dependent variable, not
            ' around the overall mean. Stacked quantities with different levels therefore do not
            ' inflate R².
            Dim DataAverage As Double() = New Double(DataIndexLookup.Values.Max) {}
            For j As Integer = 0 To Data(nIndependentVariables).Count - 1
                DataAverage(DataIndexLookup(j)) += Data(nIndependentVariables)(j)
            Next
            For j As Integer = 0 To DataAverage.Count - 1
                DataAverage(j) = DataAverage(j) / (From k As Integer In DataIndexLookup.Values Where k = j Select k).Count
            Next

            Dim avar As Double() = New Double(nIndependentVariables - 1) {}
            For j As Integer = 0 To Data(0).Count - 1
                For k As Integer = 0 To nIndependentVariables - 1
                    avar(k) = Data(k)(j)
                Next
                ' fu returns the residual of the point. The weights are not applied here, nor in
                ' the standard regression error.
                Dim err_j As Double = fu(avar, Data(nIndependentVariables)(j), DataIndexLookup(j), Params)
                SumOfErrors += err_j ^ 2
                ValueofInterest += (Data(nIndependentVariables)(j) - DataAverage(DataIndexLookup(j))) ^ 2
            Next

            Return 1 - (SumOfErrors / ValueofInterest)
        End Function

        Public Function GetStandardRegressionError(Data As Double()(), nIndependentVariables As Integer, fu As deleFitFunction, Params As Double(), DOF As Integer, DataIndexLookup As Dictionary(Of Integer, Integer)) As Double
            Dim SumOfErrors As Double = 0
            Dim avar As Double() = New Double(nIndependentVariables - 1) {}
            For j As Integer = 0 To Data(0).Count - 1
                For k As Integer = 0 To nIndependentVariables - 1
                    avar(k) = Data(k)(j)
                Next
                Dim err_j As Double = fu(avar, Data(nIndependentVariables)(j), DataIndexLookup(j), Params)
                SumOfErrors += err_j ^ 2
            Next
            ' This is sqrt(SSE / DOF) with unweighted residuals. DOF is taken as given from the
            ' caller.
            Return Math.Sqrt(SumOfErrors / DOF)
        End Function
        ''' <summary>
        ''' The lookup has to be built before GetDataFromXYData runs, because that call resets nDepV
        ''' to 1 through ByRef.
        ''' </summary>
        Public Function GetR2Linear(XYData As Double()(), nIndependentVariables As Integer, fu As deleFitFunction, Params As Double()) As Double
            Dim nDepV As Integer = XYData.Count - nIndependentVariables
            Dim DataIndexLookup As Dictionary(Of Integer, Integer) = GetDataIndexLookup(nDepV, XYData)

            Dim Data As Double()() = GetDataFromXYData(XYData, nIndependentVariables, nDepV)
            Return GetR2Linear(Data, nIndependentVariables, fu, Params, DataIndexLookup)
        End Function

        ''' <summary>
        ''' The total is the uncentered sum of y², so this value is not the same as the linear R²
        ''' for the same fit.
        ''' </summary>
        Public Function GetR2Nonlinear(Data As Double()(), nIndependentVariables As Integer, fu As deleFitFunction, Params As Double(), DataIndexLookup As Dictionary(Of Integer, Integer)) As Double
            Dim SumOfErrors As Double = 0
            Dim ValueofInterest As Double = 0
            Dim Average As Double = Data(nIndependentVariables).Average
            Dim avar As Double() = New Double(nIndependentVariables - 1) {}
            For j As Integer = 0 To Data(0).Count - 1
                For k As Integer = 0 To nIndependentVariables - 1
                    avar(k) = Data(k)(j)
                Next
                Dim err_j As Double = fu(avar, Data(nIndependentVariables)(j), DataIndexLookup(j), Params)
                SumOfErrors += err_j ^ 2
                ValueofInterest += Data(nIndependentVariables)(j) ^ 2
            Next

            Return 1 - (SumOfErrors / ValueofInterest)
        End Function
        ''' <summary>
        ''' The lookup has to be built before GetDataFromXYData runs, because that call resets nDepV
        ''' to 1 through ByRef.
        ''' </summary>
        Public Function GetR2Nonlinear(XYData As Double()(), nIndependentVariables As Integer, fu As deleFitFunction, Params As Double()) As Double
            Dim nDepV As Integer = XYData.Count - nIndependentVariables
            Dim DataIndexLookup As Dictionary(Of Integer, Integer) = GetDataIndexLookup(nDepV, XYData)
            Dim Data As Double()() = GetDataFromXYData(XYData, nIndependentVariables, nDepV)

            Return GetR2Nonlinear(Data, nIndependentVariables, fu, Params, DataIndexLookup)
        End Function

        ''' <summary>
        ''' Pulls a step that leaves the box back along its own direction instead of clamping each
        ''' parameter on its own. Constraints(0) holds the lower bounds and Constraints(1) the upper
        ''' bounds. NewParameters is changed in place and OldParameters is only read. If every new
        ''' value is already inside the bounds, nothing changes.
        ''' </summary>
        Public Sub EnforceConstraintsSymmetric(OldParameters As Double(), NewParameters As Double(), Constraints As Double()())
            Dim nParam As Integer = OldParameters.Count
            Dim DeltaMaxUp(nParam - 1) As Double
            Dim DeltaMaxDown(nParam - 1) As Double
            Dim DeltaNewOld(nParam - 1) As Double
            For ln As Integer = 0 To nParam - 1
                DeltaMaxUp(ln) = OldParameters(ln) - Constraints(0)(ln)
                DeltaMaxDown(ln) = OldParameters(ln) - Constraints(1)(ln)
                DeltaNewOld(ln) = OldParameters(ln) - NewParameters(ln)
            Next

            Dim abFactor As Double = 1
            Dim Smalldistance As Double = Double.PositiveInfinity
            Dim MaxFactor As Double
            Dim NewDeltas(nParam - 1) As Double
            Dim AlphaField(nParam - 1) As Double
            Dim tmpParams As Double() = New Double(nParam - 1) {}

            'Get Alpha Feld
            For i As Integer = 0 To nParam - 1
                MaxFactor = 0.0
                If Not (NewParameters(i) <= Constraints(1)(i) AndAlso NewParameters(i) >= Constraints(0)(i)) Then
                    If NewParameters(i) < Constraints(0)(i) Then
                        MaxFactor = DeltaMaxUp(i)
                    Else
                        MaxFactor = DeltaMaxDown(i)
                    End If

                    ' Alpha is the factor by which the whole step has to shrink so that parameter
                    ' i lands exactly on the bound it crossed. Example: old 1, new 3, upper bound
                    ' 2 gives DeltaNewOld -2 and MaxFactor -1, so Alpha is 2. If the old value
                    ' already sits on that bound, MaxFactor is 0 and Alpha becomes infinite, which
                    ' shrinks the step to nothing.
                    Dim Alpha As Double = DeltaNewOld(i) / MaxFactor

                    For k As Integer = 0 To nParam - 1
                        tmpParams(k) = OldParameters(k) - DeltaNewOld(k) / Alpha
                    Next

                    Dim AbsDifferenceTmpOld As Double = 0.0
                    For k As Integer = 0 To nParam - 1
                        AbsDifferenceTmpOld += (OldParameters(k) - tmpParams(k)) ^ 2
                    Next

                    Dim Distance1 As Double = Math.Sqrt(AbsDifferenceTmpOld)

                    ' Of all the parameters that leave the box, the one needing the shortest step
                    ' wins. Scaling by that Alpha keeps every other parameter on its original line
                    ' as well.
                    If (Distance1 < Smalldistance) Then
                        Smalldistance = Distance1
                        abFactor = Alpha
                    End If
                End If
            Next

            If (abFactor <> 1) Then
                For i As Integer = 0 To nParam - 1
                    ' Every parameter gets the same scale, so the direction of the step is kept.
                    ' In the example above, a second parameter that moved from 5 to 4 ends at 4.5.
                    NewParameters(i) = OldParameters(i) - DeltaNewOld(i) / abFactor
                Next
            End If
        End Sub


        Public Sub EnforceConstraintsSimple(OldParameters As Double(), NewParameters As Double(), Constraints As Double()())
            For i = 0 To OldParameters.Count - 1
                ' Clamps each parameter to its own range, which may change the direction of the
                ' step. If a lower bound exceeds its upper bound, the upper bound wins because Min
                ' is applied last.
                NewParameters(i) = Math.Min(Math.Max(NewParameters(i), Constraints(0)(i)), Constraints(1)(i))
            Next
        End Sub

        Private Sub GetRandomVals(ByRef NewVals As Double(), SearchRange As Double()(), ByRef rnd As Random, FixedIndizes As List(Of Integer))
            For i As Integer = 0 To NewVals.Count - 1
                If Not FixedIndizes.Contains(i) Then
                    ' Draws uniformly between the lower and upper search bound. Fixed indices keep
                    ' their current value.
                    Dim val As Double = SearchRange(0)(i) + rnd.NextDouble * (SearchRange(1)(i) - SearchRange(0)(i))
                    NewVals(i) = val
                End If
            Next
        End Sub

    End Module
End Namespace
