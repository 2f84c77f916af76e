' Minimizes a scalar function of a parameter vector, either with a Nelder-Mead simplex search that
' supports box bounds and restarts, or with finite-difference methods (damped Newton, plain Newton
' and adaptive gradient descent). The simplex search keeps n+1 vertices and their function values
' in parallel arrays. Each pass it ranks them with GetBestWorst, then either replaces the worst
' vertex through Reflect with different factors or shrinks the simplex toward the best vertex with
' Contract. The derivative routines share central-difference helpers that shift one entry of the
' parameter array and put it back, and they take steps from a Matrix inverse of a numeric Hessian.
' Classic two-dimensional test functions are included for trying the minimizers.
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Fitting.Minimization
''' <summary>
''' Nelder-Mead search over a simplex of n+1 points for n parameters, built from shared methods
''' only.
''' </summary>
Public Class clsNelderMeadSimplexFunct
    ''' <summary>
    ''' Raised once per pass with Nothing as sender; being Shared, handlers attach to the class
    ''' rather than an instance.
    ''' </summary>
    Public Shared Event GenerationDone(sender As Object, e As GenerationDoneEventArgs)

    ''' <summary>
    ''' Runs the simplex loop until convergence or the iteration cap, then restarts around the best
    ''' vertex until Restarts restarts are used up, and returns the best vertex with its value.
    ''' </summary>
    Public Shared Function Minimize(funct As deleFunction, InitialGuess() As Double, Constraints()() As Double, MaxIterations As Integer, Tolerance As Double, Restarts As Integer, MaxParallelDegree As Integer) As GeneralFitter.FitResult
        Dim numOfParams As Integer = InitialGuess.Count
        Dim hasConstrains As Boolean
        ' Bounds apply only when there are exactly two arrays, lower then upper, each as long as
        ' InitialGuess; any other shape silently disables bounding.
        If Constraints IsNot Nothing AndAlso
            Constraints.Count = 2 AndAlso
            Constraints(0) IsNot Nothing AndAlso
            Constraints(1) IsNot Nothing AndAlso
            Constraints(0).Count = InitialGuess.Count AndAlso
            Constraints(1).Count = InitialGuess.Count Then
            hasConstrains = True
        End If

        Dim BestFQS As Double = Double.PositiveInfinity
        Dim WorstFQS As Double = Double.NegativeInfinity
        Dim SecWorstFQS As Double = Double.NegativeInfinity
        Dim BestInd As Integer = 0
        Dim WorstInd As Integer = 0
        Dim SecWorstInd As Integer = 0

        'Start Params
        Dim start_a As Integer = 0
        Dim numOfRestarts As Integer = Restarts
        Dim numOfRestarts_a As Integer = 0
        ' Each extra start vertex scales one coordinate by this factor, a 5% move.
        Dim simplexFact As Double = 1.05
        Dim simplex()() As Double
        simplex = GetStartSimplex(InitialGuess, simplexFact, hasConstrains, Constraints)
        ' FQSes(i) must always equal funct at simplex(i); every place that changes a vertex also
        ' updates its entry here.
        Dim FQSes(simplex.Count - 1) As Double 'holds the values at the simplex points

        For i As Integer = 0 To simplex.Count - 1
            FQSes(i) = funct(simplex(i))
        Next

        Dim tempSimplex()() As Double
        Dim tempSimplex1()() As Double
        Dim tempSimplex2()() As Double

        ' Work simplices of the same n+1 by n shape are allocated once and reused; Reflect
        ' overwrites every row of them on each call.
        ReDim tempSimplex(numOfParams)
        ReDim tempSimplex1(numOfParams)
        ReDim tempSimplex2(numOfParams)

        For i As Integer = 0 To numOfParams
            ReDim tempSimplex(i)(numOfParams - 1)
            ReDim tempSimplex1(i)(numOfParams - 1)
            ReDim tempSimplex2(i)(numOfParams - 1)
        Next

        Do
            ' A vertex pushed back inside the box gets +Infinity instead of a fresh evaluation, so
            ' it ranks worst (or ties for worst) and gets replaced soon. While any entry is
            ' infinite the convergence test cannot pass, because the mean becomes infinite and
            ' sigma becomes NaN.
            If hasConstrains Then
                For i As Integer = 0 To simplex.Count - 1
                    For i1 As Integer = 0 To simplex(i).Count - 1
                        Dim outOfBounds As Boolean = False
                        If simplex(i)(i1) < Constraints(0)(i1) Then
                            simplex(i)(i1) = Constraints(0)(i1)
                            outOfBounds = True
                        End If
                        If simplex(i)(i1) > Constraints(1)(i1) Then
                            simplex(i)(i1) = Constraints(1)(i1)
                            outOfBounds = True
                        End If
                        If outOfBounds Then
                            FQSes(i) = Double.PositiveInfinity
                        End If
                    Next
                Next
            End If

            GetBestWorst(simplex, WorstInd, WorstFQS, SecWorstInd, SecWorstFQS, BestInd, BestFQS, FQSes)
            ' FunctVal calls funct again at the best vertex, so each pass costs one extra
            ' evaluation.
            RaiseEvent GenerationDone(Nothing, New GenerationDoneEventArgs() With {.Iteration = start_a, .FunctVal = funct(simplex(BestInd))})


            'check if converged
            If Isconverged(FQSes, Tolerance) OrElse start_a > MaxIterations Then
                'retstart or return the result
                If numOfRestarts_a = numOfRestarts Then
                    'return the result
                    Return New GeneralFitter.FitResult() With {.FitParams = simplex(BestInd),
                                                               .ErrorSum = BestFQS,
                                                               .Iterations = start_a,
                                                               .Success = If(start_a > MaxIterations, False, True)}
                Else
                    'Do Restart
                    start_a = 0
                    ' A restart rebuilds the start simplex around the best vertex and re-evaluates
                    ' every vertex. Resetting start_a makes MaxIterations a per-run cap, so
                    ' Iterations and Success in the result describe only the last run. With
                    ' Restarts = 0 the first convergence returns.
                    simplex = GetStartSimplex(simplex(BestInd), simplexFact, hasConstrains, Constraints)

                    For i As Integer = 0 To simplex.Count - 1
                        Dim tempFQS As Double = funct(simplex(i))
                        FQSes(i) = tempFQS
                    Next
                    numOfRestarts_a += 1
                End If
            Else 'not converged
                ' One pass moves only the worst vertex, except in the shrink cases below.
                start_a += 1
                ' Factor -1 mirrors the worst point x through the centroid c of the others, giving
                ' 2c - x. Example: c = (1,1), x = (3,1) gives (-1,1).
                Reflect(simplex, tempSimplex, WorstInd, -1)
                Dim tempFQS As Double = funct(tempSimplex(WorstInd))

                ' Keeps a reflected point that is no better than the best and better than the
                ' second worst. A NaN value fails every comparison in this chain, so the pass then
                ' changes nothing.
                If tempFQS < SecWorstFQS AndAlso BestFQS <= tempFQS Then
                    'Best aus deutschem Video
                    tempSimplex(WorstInd).CopyTo(simplex(WorstInd), 0)
                    FQSes(WorstInd) = tempFQS
                ElseIf tempFQS < BestFQS Then
                    'Best aus deutschem video
                    Reflect(simplex, tempSimplex1, WorstInd, -2)
                    ' Factor -2 gives 3c - 2x, twice as far past the centroid as the reflection,
                    ' (-3,1) in the example; the better of the expanded and reflected points
                    ' replaces the worst.
                    Dim tempFQS1 As Double = funct(tempSimplex1(WorstInd))
                    If tempFQS1 < tempFQS Then
                        ' Only the changed vertex is copied into simplex, so simplex keeps its own
                        ' storage apart from the temp simplex. The same holds for the other temp
                        ' assignments.
                        tempSimplex1(WorstInd).CopyTo(simplex(WorstInd), 0)
                        FQSes(WorstInd) = tempFQS1
                    Else
                        tempSimplex(WorstInd).CopyTo(simplex(WorstInd), 0)
                        FQSes(WorstInd) = tempFQS
                    End If
                ElseIf tempFQS >= SecWorstFQS Then
                    ' The reflection lies between the second worst and the worst, so the code
                    ' tries a point on the reflected side of the centroid.
                    If tempFQS < WorstFQS AndAlso SecWorstFQS <= tempFQS Then
                        'contact reflected
                        Reflect(simplex, tempSimplex2, WorstInd, -0.5)
                        ' Factor -0.5 gives 1.5c - 0.5x, halfway from the centroid to the
                        ' reflected point, (0,1) in the example.
                        Dim tempFQS1 As Double = funct(tempSimplex2(WorstInd))
                        If tempFQS1 <= tempFQS Then
                            tempSimplex2(WorstInd).CopyTo(simplex(WorstInd), 0)
                            FQSes(WorstInd) = tempFQS1
                        Else
                            ' If the contraction fails, every vertex except the best moves to its
                            ' midpoint with the best. Only those vertices are re-evaluated, since
                            ' the best row and its value stay unchanged. Working in place is
                            ' possible because the best row is read but never written.
                            Contract(simplex, simplex, BestInd, 1 / 2)
                            For i1 As Integer = 0 To simplex.Count - 1
                                If i1 <> BestInd Then
                                    Dim tempFQS2 As Double = funct(simplex(i1))
                                    FQSes(i1) = tempFQS2
                                End If
                            Next
                        End If
                        'ContractHalfReflect
                    Else
                        ' The reflection is no better than the worst, so factor 0.5 contracts
                        ' inward to 0.5c + 0.5x, the midpoint of the centroid and the worst point,
                        ' (2,1) in the example.
                        Reflect(simplex, tempSimplex2, WorstInd, 1 / 2)
                        Dim tempFQS2 As Double = funct(tempSimplex2(WorstInd))
                        If tempFQS2 < WorstFQS Then
                            tempSimplex2(WorstInd).CopyTo(simplex(WorstInd), 0)
                            FQSes(WorstInd) = tempFQS2
                        Else
                            Contract(simplex, simplex, BestInd, 1 / 2)
                            For i1 As Integer = 0 To simplex.Count - 1
                                If i1 <> BestInd Then
                                    Dim tempFQS3 As Double = funct(simplex(i1))
                                    FQSes(i1) = tempFQS3
                                End If
                            Next
                        End If
                    End If
                End If
            End If
        Loop
    End Function

    ''' <summary>
    ''' Tests whether the population standard deviation of the vertex values is below Tolerance.
    ''' Example: values (1,2,3) have mean 2 and squared deviations summing to 2, giving sigma =
    ''' sqrt(2/3) ≈ 0.816. An empty array gives a 0/0 mean, so sigma is NaN and the result is False.
    ''' </summary>
    Public Shared Function Isconverged(fqses() As Double, Tolerance As Double) As Boolean
        Dim x_ As Double = 0
        For i As Integer = 0 To fqses.Count - 1
            x_ += fqses(i)
        Next
        x_ = x_ / fqses.Count

        Dim sigma2 As Double = 0
        For i As Integer = 0 To fqses.Count - 1
            Dim x As Double = fqses(i) - x_
            sigma2 += x * x
        Next
        Dim sigma As Double = Math.Sqrt(sigma2 / fqses.Count)

        'ist konvergiert
        If sigma < Tolerance Then
            Return True
        End If
        Return False
    End Function

    ''' <summary>
    ''' Copies every row of InputSimplex into OutputSimplex, then sets row index to (1 - F)·c + F·x,
    ''' where c is the centroid of the other rows. Output must already have the same shape as the
    ''' input.
    ''' </summary>
    Public Shared Sub Reflect(ByRef InputSimplex()() As Double, ByRef OutputSimplex()() As Double, index As Integer, Factor As Double)
        Dim numOfParams As Integer = InputSimplex.Count - 1
        Dim numOfParams1 As Integer = InputSimplex.Count - 2

        Dim PointSum(numOfParams1) As Double
        For i As Integer = 0 To numOfParams
            InputSimplex(i).CopyTo(OutputSimplex(i), 0)
            If i <> index Then
                For i1 As Integer = 0 To numOfParams1
                    PointSum(i1) += InputSimplex(i)(i1)
                Next
            End If
        Next

        ' numOfParams here is the count of the other vertices, so Outer·PointSum equals (1 - F)
        ' times their centroid.
        Dim Outer As Double = (1 - Factor) / (numOfParams)

        For i As Integer = 0 To numOfParams1
            OutputSimplex(index)(i) = Outer * PointSum(i) + Factor * InputSimplex(index)(i)
        Next
    End Sub

    ''' <summary>
    ''' Sets each vertex except the anchor row Index to factor·(anchor + vertex); with factor 1/2
    ''' that is the midpoint, so the simplex shrinks toward the anchor.
    ''' </summary>
    Public Shared Sub Contract(ByRef InputSimplex()() As Double, ByRef OutputSimplex()() As Double, Index As Integer, factor As Double)
        Dim numOfParams As Integer = InputSimplex.Count - 1
        Dim numOfParams1 As Integer = InputSimplex.Count - 2

        ' When both arguments are the same array the row copy is skipped; the anchor row is never
        ' written, so in-place updates read an unchanged anchor.
        If InputSimplex IsNot OutputSimplex Then
            For i As Integer = 0 To numOfParams
                InputSimplex(i).CopyTo(OutputSimplex(i), 0)
                If i <> Index Then
                    For i1 As Integer = 0 To numOfParams1
                        OutputSimplex(i)(i1) = factor * (InputSimplex(Index)(i1) + InputSimplex(i)(i1))
                    Next
                End If
            Next
        Else
            For i As Integer = 0 To numOfParams
                If i <> Index Then
                    For i1 As Integer = 0 To numOfParams1
                        OutputSimplex(i)(i1) = factor * (InputSimplex(Index)(i1) + InputSimplex(i)(i1))
                    Next
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Moves every vertex toward the centroid of all n+1 vertices by the fraction factor, so a
    ''' negative factor pushes vertices outward. Example: vertices (0,0),(2,0),(0,2) have centroid
    ''' (2/3,2/3); factor 0.5 moves (2,0) to (4/3,1/3).
    ''' </summary>
    Public Shared Sub Expand(ByRef InputSimplex()() As Double, ByRef OutputSimplex()() As Double, factor As Double)
        Dim numOfParams As Integer = InputSimplex.Count - 1
        Dim numOfParams1 As Integer = InputSimplex.Count - 2
        Dim PointSum(numOfParams1) As Double

        For i As Integer = 0 To InputSimplex.Count - 1
            For i1 As Integer = 0 To numOfParams1
                PointSum(i1) += InputSimplex(i)(i1)
            Next
        Next
        For i1 As Integer = 0 To numOfParams1
            PointSum(i1) = PointSum(i1) / InputSimplex.Count
        Next
        For i As Integer = 0 To numOfParams
            For i1 As Integer = 0 To numOfParams1
                OutputSimplex(i)(i1) = factor * (PointSum(i1) - InputSimplex(i)(i1)) + InputSimplex(i)(i1)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Row 0 is p itself; row i copies p and scales coordinate i-1 by Dist, or sets it to 0.0000025
    ''' when it is zero. Example: p = (2,0), Dist = 1.05 gives (2,0), (2.1,0), (2,0.0000025). A
    ''' negative coordinate moves further negative.
    ''' </summary>
    Public Shared Function GetStartSimplex(p() As Double, Dist As Double, HasConstrains As Boolean, constrains()() As Double) As Double()()
        Dim numOfvariables As Integer = p.Count
        Dim Simplex()() As Double

        ReDim Simplex(numOfvariables)
        For i As Integer = 0 To Simplex.Count - 1
            ReDim Simplex(i)(numOfvariables - 1)
            If i = 0 Then
                For i1 As Integer = 0 To numOfvariables - 1
                    Simplex(0)(i1) = p(i1)
                Next
            Else
                For i1 As Integer = 0 To numOfvariables - 1
                    Simplex(i)(i1) = p(i1)
                Next

                If p(i - 1) <> 0 Then
                    Simplex(i)(i - 1) = p(i - 1) * Dist
                Else
                    Simplex(i)(i - 1) = 0.0000025
                End If

                ' Only the moved coordinate is checked. Below the lower bound it becomes
                ' lower + |lower|·(Dist - 1), and above the upper bound it becomes upper/Dist.
                If HasConstrains Then
                    'check Constrains underflow
                    If Simplex(i)(i - 1) < constrains(0)(i - 1) Then
                        Simplex(i)(i - 1) = (constrains(0)(i - 1)) + Math.Abs(constrains(0)(i - 1)) * (Dist - 1)
                    End If
                    'check Constrains overflow bound
                    If Simplex(i)(i - 1) > constrains(1)(i - 1) Then
                        Simplex(i)(i - 1) = (constrains(1)(i - 1)) / Dist
                    End If
                End If

            End If
        Next
        Return Simplex
    End Function

    ''' <summary>
    ''' Ranks the vertices by FQSes in one pass. Ties for best go to the last such index because of
    ''' &lt;=; ties for worst keep the first index, and a tied vertex then becomes second worst with
    ''' the same value. If no comparison succeeds, as with all NaN values, the indices keep the
    ''' values passed in.
    ''' </summary>
    Public Shared Sub GetBestWorst(simplex()() As Double, ByRef WorstInd As Integer, ByRef WorstFQS As Double, ByRef SecWorstInd As Integer, ByRef SecWorstFQS As Double, ByRef BestInd As Integer, ByRef BestFQS As Double, ByRef FQSes() As Double)
        BestFQS = Double.PositiveInfinity
        SecWorstFQS = Double.NegativeInfinity
        WorstFQS = Double.NegativeInfinity

        For i As Integer = 0 To simplex.Count - 1
            Dim functPar As Double = FQSes(i)
            If functPar <= BestFQS Then
                BestFQS = functPar
                BestInd = i
            End If

            ' A new worst demotes the previous worst to second worst, so both stay ordered without
            ' sorting.
            If functPar > WorstFQS Then
                SecWorstFQS = WorstFQS
                SecWorstInd = WorstInd
                WorstFQS = functPar
                WorstInd = i
            ElseIf functPar > SecWorstFQS And i <> WorstInd Then
                SecWorstFQS = functPar
                SecWorstInd = i
            End If
        Next
    End Sub

    Public Class GenerationDoneEventArgs
        Inherits EventArgs
        Public Property Iteration As Integer
        Public Property FunctVal As Double
    End Class
End Class

''' <summary>
''' Derivative-based minimizers that use only f and finite differences. Each evaluates f many times
''' per step.
''' </summary>
Public Class clsMinimization
    ' The Hessian steps by the square root of the gradient's relative step, with a floor of 1.
    Private Shared ReadOnly HessianStep As Double = Math.Sqrt(0.00000001489966443)

    ''' <summary>
    ''' Central difference (f(x+h) - f(x-h)) / 2h in one coordinate. The ByVal array still refers to
    ''' the caller's array, so f sees the shifted entry during the two calls.
    ''' </summary>
    Private Shared Function GetDerivativeFinDif(f As Func(Of Double(), Double), ByVal params() As Double, index As Integer, Optional relStep As Double = 0.00000001489966443, Optional minScale As Double = 0.00001) As Double
        Dim orgVal As Double = params(index)
        ' The step is relative to |x| with a floor, so parameters near zero still move: with the
        ' defaults about 1.49e-13 at x = 0 and 1.49e-5 at x = 1000.
        Dim tolerance As Double = relStep * Math.Max(Math.Abs(orgVal), minScale)

        params(index) += tolerance
        Dim fp As Double = f.Invoke(params)

        ' Setting the value from orgVal, rather than subtracting twice the step, places the point
        ' exactly at orgVal - tolerance.
        params(index) = orgVal - tolerance
        Dim fm As Double = f.Invoke(params)

        ' Restores the exact original value, so callers can reuse params unchanged.
        params(index) = orgVal

        Return (fp - fm) / (2 * tolerance)
    End Function

    ''' <summary>
    ''' Mixed second derivative: central difference along i2 of the central derivative along i1,
    ''' both with step HessianStep·max(|x|,1), about 1.22e-4 at x = 0 and 0.122 at x = 1000. Each
    ''' entry costs four calls to f.
    ''' </summary>
    Private Shared Function GetHessianValue(f As Func(Of Double(), Double), ByVal params() As Double, i1 As Integer, i2 As Integer) As Double
        Dim orgVal As Double = params(i2)
        Dim tolerance As Double = HessianStep * Math.Max(Math.Abs(orgVal), 1)

        params(i2) += tolerance
        Dim fp As Double = GetDerivativeFinDif(f, params, i1, HessianStep, 1)

        params(i2) = orgVal - tolerance
        Dim fm As Double = GetDerivativeFinDif(f, params, i1, HessianStep, 1)

        params(i2) = orgVal

        Return (fp - fm) / (2 * tolerance)
    End Function

    Private Shared Function GetInverseHesse(f As Func(Of Double(), Double), p() As Double) As Matrix
        Return GetInverseHesse(f, p, 0)
    End Function
    ''' <summary>
    ''' Builds the n by n Hessian in the Matrix's 1-based indices from 0-based parameters, adds
    ''' factor to the diagonal as damping, and returns the inverse. Each (i,j) entry is computed on
    ''' its own, so about 4n² evaluations per call.
    ''' </summary>
    Private Shared Function GetInverseHesse(f As Func(Of Double(), Double), p() As Double, factor As Double) As Matrix
        Dim H As New Matrix(p.Count, p.Count)
        For i As Integer = 1 To p.Count
            For j As Integer = 1 To p.Count
                H(i, j) = GetHessianValue(f, p, i - 1, j - 1)

                If i = j Then
                    H(i, j) += factor
                End If
            Next
        Next
        ' Callers treat a Nothing result as a signal to stop and return the current point.
        Return Matrix.Inverse(H)
    End Function

    ''' <summary>
    ''' n by 1 column; row i holds the derivative for parameter i-1.
    ''' </summary>
    Private Shared Function GetGradient(f As Func(Of Double(), Double), p() As Double) As Matrix
        Dim Grad As New Matrix(p.Count, 1)
        For i As Integer = 1 To p.Count
            Grad(i, 1) = GetDerivativeFinDif(f, p, (i - 1))
        Next

        Return Grad
    End Function

    ''' <summary>
    ''' Damped Newton iteration on a copy of initial, so initial itself is left unchanged.
    ''' </summary>
    Public Shared Function DoLM(f As Func(Of Double(), Double), initial() As Double) As Double()
        Dim numOfParams_a As Integer = initial.Count
        Dim p(numOfParams_a - 1) As Double
        initial.CopyTo(p, 0)

        Dim minimumFound As Boolean = False
        Dim MaxToleranceFitParams As Double = 0.0000000001

        Dim iterations As Integer = 0
        Dim lambda As Double = 0.01
        Dim qs As Double = f.Invoke(p)
        Do
            Dim H As Matrix = GetInverseHesse(f, p, lambda)
            If H Is Nothing Then Return p
            Dim G As Matrix = GetGradient(f, p)
            ' The step is (H + λI)⁻¹·g: near a plain Newton step for small λ, and close to g/λ, a
            ' short gradient step, for large λ.
            Dim [step] As Matrix = H * G

            For i As Integer = 0 To p.Count - 1
                p(i) -= [step](i + 1, 1)
            Next

            Dim newQs As Double = f.Invoke(p)
            If newQs < qs Then
                iterations += 1
                ' Success divides λ by 10 and failure multiplies it by 5, e.g. 0.01 → fail 0.05 →
                ' success 0.005.
                lambda /= 10
                ' The loop stops once an accepted step lowers f by less than 1e-10, or once λ
                ' leaves the range 1e-60 to 1e60.
                If Math.Abs(newQs - qs) < MaxToleranceFitParams Then minimumFound = True

                qs = newQs
            Else
                ' A step that does not lower f is undone before λ grows, so p only keeps improving
                ' points.
                For i As Integer = 0 To p.Count - 1
                    p(i) += [step](i + 1, 1)
                Next
                lambda *= 5
            End If
        Loop Until lambda > 1E+60 OrElse lambda < 1E-60 OrElse minimumFound = True
        Return p
    End Function

    ''' <summary>
    ''' Undamped Newton: every step is kept, even one that raises f.
    ''' </summary>
    Public Shared Function DoNewton(f As Func(Of Double(), Double), initial() As Double) As Double()
        Dim numOfParams_a As Integer = initial.Count
        Dim p(numOfParams_a - 1) As Double
        initial.CopyTo(p, 0)

        Dim minimumFound As Boolean = False
        Dim MaxToleranceFitParams As Double = 0.0000000001

        Dim iterations As Integer = 0
        Do
            Dim H As Matrix = GetInverseHesse(f, p)
            If H Is Nothing Then Return p
            Dim G As Matrix = GetGradient(f, p)
            Dim [step] As Matrix = H * G

            Dim qs As Double = f.Invoke(p)

            For i As Integer = 0 To p.Count - 1
                p(i) -= [step](i + 1, 1)
            Next

            Dim newQs As Double = f.Invoke(p)
            ' An increase also counts as found, since the difference is then negative; the point
            ' after that step is returned.
            If qs - newQs < MaxToleranceFitParams Then
                minimumFound = True
            End If

            iterations += 1
        Loop Until minimumFound = True
        Return p
    End Function

    ''' <summary>
    ''' Gradient descent with an adaptive step length, starting at 1, on a copy of initial.
    ''' </summary>
    Public Shared Function DoGradDesc(f As Func(Of Double(), Double), initial() As Double) As Double()
        Dim numOfParams_a As Integer = initial.Count
        Dim p(numOfParams_a - 1) As Double
        initial.CopyTo(p, 0)

        Dim minimumFound As Boolean = False
        Dim Grad(numOfParams_a - 1) As Double
        Dim stepLength As Double = 1
        Dim stepLengthMin As Double = 0.00000000000000000001

        Dim inc As Integer = 0
        Dim dec As Integer = 0

        Do
            For i As Integer = 0 To (numOfParams_a - 1)
                Grad(i) = Minimization.clsMinimization.GetDerivativeFinDif(f, p, i)
            Next

            Dim initial_qs As Double = f.Invoke(p)
            For i As Integer = 0 To p.Count - 1
                ' x_(k+1) F x_k - alpha_k * ableitung
                p(i) += (-stepLength * Grad(i))
            Next
            Dim new_qs As Double = f.Invoke(p)
            ' A step that fails to lower f is undone and the step length drops tenfold.
            If new_qs >= initial_qs Then
                'undo last step
                For i As Integer = 0 To p.Count - 1
                    p(i) -= (-stepLength * Grad(i))
                Next

                dec += 1
                stepLength /= 10
            Else
                inc += 1
                ' A successful step grows the next step fivefold, so the length keeps adapting to
                ' the local slope.
                stepLength *= 5
            End If

            ' The test uses the change of the trial step even when it was undone, so a tiny failed
            ' step also ends the loop.
            If Math.Abs(new_qs - initial_qs) < stepLengthMin Then minimumFound = True
        Loop Until minimumFound = True
        Return p
    End Function

    ''' <summary>
    ''' Standard two-variable benchmark functions; each reads x(0) and x(1) and ignores any further
    ''' entries.
    ''' </summary>
    Public Class Testfunctions
        ''' <summary>
        ''' Minimum 0 at (1,1), at the bottom of a narrow curved valley.
        ''' </summary>
        Public Shared Function rosenbrock(ByVal x() As Double) As Double
            Return (1 - x(0)) ^ 2 + 100 * (x(1) - x(0) ^ 2) ^ 2
        End Function

        ''' <summary>
        ''' Four minima of value 0, one of them (3,2), where both squared terms vanish.
        ''' </summary>
        Public Shared Function Himmelblau(ByVal x() As Double) As Double
            Return (x(0) ^ 2 + x(1) - 11) ^ 2 + (x(0) + x(1) ^ 2 - 7) ^ 2
        End Function

        ''' <summary>
        ''' Minimum about -1.9133 near (-0.547, -1.547).
        ''' </summary>
        Public Shared Function McCormick(ByVal x() As Double) As Double
            Return Math.Sin(x(0) + x(1)) + (x(0) - x(1)) ^ 2 - (1.5 * x(0)) + (2.5 * x(1)) + 1
        End Function

        ''' <summary>
        ''' Minimum 0 at the origin: the numerator term is 0 - 0.5 and the denominator is 1.
        ''' </summary>
        Public Shared Function Schaffer(p() As Double) As Double
            Dim x As Double = p(0)
            Dim y As Double = p(1)
            Return 0.5 + (Math.Pow(Math.Sin(Math.Pow(x, 2) - Math.Pow(y, 2)), 2) - 0.5) / Math.Pow((1 + 0.001 * (Math.Pow(x, 2) + Math.Pow(y, 2))), 2)
        End Function
    End Class
End Class
End Namespace
