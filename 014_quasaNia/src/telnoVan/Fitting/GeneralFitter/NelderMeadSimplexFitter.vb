' Fits the free parameters of a model function by minimising its weighted error sum with a
' Nelder–Mead downhill simplex. It can keep parameters within lower and upper bounds and restarts
' a given number of times from the best point found. Fit holds a simplex of free-parameter
' vertices and a parallel array of their errors, and SimplexToPArray maps each vertex back to a
' full parameter vector before the FittingShared helper evaluates it. Each iteration clamps
' vertices to the bounds, ranks them with GetBestWorst, tests Isconverged, then replaces the worst
' vertex through Reflect or shrinks all vertices toward the best through Contract. GetStartSimplex
' builds the simplex for the first run and each restart, and only the last run's best vertex
' becomes the FitResult.
Namespace telnoVan.Fitting.GeneralFitter
''' <summary>
''' Each instance carries its own helper, configured by the constructors, and remembers the stats of
''' its most recent recorded Fit, so both persist across calls to Fit on the same instance.
''' </summary>
Public Class NelderMeadSimplexFitter
    '********************************************************************************
    '*         Summary: This class provides functions for a Nelder Mead             *
    '*                  Simplex fit.                                                *
    '********************************************************************************
    Private MiscFunctions As New FittingShared.FittingShared
    ''' <summary>
    ''' Backing field for LastNelderMeadStats; Fit replaces it only when RecordStats is True, so
    ''' with recording off it keeps the stats of an earlier recorded fit, or Nothing if there was
    ''' none.
    ''' </summary>
    Private _LastNelderMeadStats As NelderMeadFitStats

    Sub New()
    End Sub
    ''' <summary>
    ''' Passes the degree straight to the shared helper; the parameterless constructor leaves the
    ''' helper's own defaults.
    ''' </summary>
    Sub New(ParallelismDegree As Integer)
        MiscFunctions.ParallelismDegree = ParallelismDegree
    End Sub
    ''' <summary>
    ''' Also sets the helper's derivative mode; Fit never reads it itself, so it only affects helper
    ''' calls such as GetErrors.
    ''' </summary>
    Sub New(ParallelismDegree As Integer, Derivative As FittingShared.FittingShared.enDerivative)
        MiscFunctions.ParallelismDegree = ParallelismDegree
        MiscFunctions.Derivative = Derivative
    End Sub

    ''' <summary>
    ''' Returns stats of the last Nelder Mead Fit if RecordStats is Enabled.
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property LastNelderMeadStats As NelderMeadFitStats
        Get
            Return _LastNelderMeadStats
        End Get
    End Property
    ''' <summary>
    ''' If Enabled the iteration of the last fit will be recorded. This has to be enabled before the fit so the result can be yielded after the fit by accessing the LastNelderMeadStats-Property.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks>Enabling the recording slows down the Nelder Mead Fit considerably. Use only for Illustrative purposes.</remarks>
    Public Property RecordStats As Boolean = False

    ''' <summary>
    ''' Does the Nelder Mead Fit.
    ''' </summary>
    ''' <returns>The Fitresult</returns>
    ''' <remarks></remarks>
    Public Function Fit(Data As Double()(), nIndependentVariables As Integer, Weights As Double(), funct As FittingShared.FittingShared.deleFitFunction, InitialParams As Double(), FixedIndizes As List(Of Integer), Constraints As Double()(), MaxIterations As Integer, Restarts As Integer, Tolerance As Double, CalculateR2 As Boolean, DataIndexLookUp As Dictionary(Of Integer, Integer), FitToParamDict As Dictionary(Of Integer, Integer), RealParamCount As Integer) As FitResult
        '**************************************************
        '*  no error checking. Bad errors make it bomb    *
        '**************************************************
        Dim UseConstrains As Boolean = Constraints IsNot Nothing

        ' Nothing can be optimised when no iterations are allowed or every parameter is fixed, so
        ' the result is built from InitialParams unchanged and reported as AllOK. FixedIndizes
        ' must not be Nothing here.
        If MaxIterations = 0 OrElse FixedIndizes.Count >= InitialParams.Count Then
            Return MiscFunctions.GetNonfittedResult(Data, nIndependentVariables, Weights, DataIndexLookUp, funct,
                                                    InitialParams, CalculateR2, FitResult.ReturnMessage.AllOK)
        End If

        ' Best, worst and second-worst errors and indices; GetBestWorst rewrites them at the start
        ' of every iteration and the reflect, expand and contract branches below read them.
        Dim bestestQsofar As Double = Double.PositiveInfinity
        Dim WorstFqsofar As Double = Double.NegativeInfinity
        Dim SecWorstFqs As Double = Double.NegativeInfinity
        Dim WorstIndex As Integer = 0
        Dim BestIndex As Integer = 0
        Dim SecWorstIndex As Integer = 0
        ' Iteration counts steps within one run and is reset on each restart; the run counter
        ' stops at NumR, so Fit performs Restarts + 1 runs. InitDist 1.05 moves each start vertex
        ' 5 percent from the base point.
        Dim Iteration As Integer = 0,
            NumR As Integer = Restarts,
            CurRestart As Integer = 0,
            InitDist As Double = 1.05

        ' Simplex holds RealParamCount + 1 vertices of free parameters only; FQses(i) must always
        ' be the error of Simplex(i), so every vertex replacement below also writes its error.
        Dim Simplex As Double()() = GetStartSimplex(InitialParams, InitDist, UseConstrains, Constraints,
                                                    RealParamCount, FitToParamDict)

        Dim FQses(Simplex.Count - 1) As Double

        ' Each vertex is expanded to a full parameter vector, with fixed values taken from
        ' InitialParams, before its error sum is evaluated.
        For i = 0 To Simplex.Count - 1
            Dim tmpErr = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp, nIndependentVariables,
                                                        SimplexToPArray(InitialParams, Simplex(i), FitToParamDict))
            FQses(i) = tmpErr
        Next

        ' A new stats object is created per fit, so runs from an earlier fit are not mixed in.
        If RecordStats = True Then _LastNelderMeadStats = New NelderMeadFitStats

        Dim CurrentRun As NelderMeadFitStats.NealderMeadRun
        Dim startTime As DateTime
        Do
            CurrentRun = New NelderMeadFitStats.NealderMeadRun
            ' Only the first run records a Start step with the initial parameters; restarts begin
            ' without one.
            If RecordStats = True AndAlso CurRestart = 0 Then
                CurrentRun.Steps.Add(New NelderMeadFitStats.NealderMeadRun.NelderMeadStep(NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.Start, InitialParams))
            End If

            startTime = Date.Now
            Do
                ' Vertices below Constraints(0) or above Constraints(1) are clamped in place to
                ' the bound of the mapped real parameter.
                If UseConstrains Then
                    For ind = 0 To Simplex.Count - 1
                        Dim cCorr As Boolean = False
                        For j = 0 To Simplex(ind).Count - 1
                            If Simplex(ind)(j) < Constraints(0)(FitToParamDict(j)) Then
                                Simplex(ind)(j) = Constraints(0)(FitToParamDict(j))
                                cCorr = True
                            End If
                            If Simplex(ind)(j) > Constraints(1)(FitToParamDict(j)) Then
                                Simplex(ind)(j) = Constraints(1)(FitToParamDict(j))
                                cCorr = True
                            End If
                        Next
                        ' A clamped vertex's error is not recomputed but set to +Infinity. This
                        ' makes it the worst vertex, so the step below replaces it, and it makes
                        ' Isconverged false for this iteration because the mean and spread become
                        ' infinite or NaN.
                        If cCorr Then FQses(ind) = Double.PositiveInfinity
                    Next
                End If

                Dim CurrentStep As NelderMeadFitStats.NealderMeadRun.NelderMeadStep = Nothing
                If RecordStats Then CurrentStep = New NelderMeadFitStats.NealderMeadRun.NelderMeadStep

                ' Ranks the vertices by FQses alone; the vertex coordinates play no part in the
                ' ranking.
                GetBestWorst(Simplex, WorstIndex, WorstFqsofar, SecWorstIndex, SecWorstFqs, BestIndex, bestestQsofar,
                             FQses)
                ' Stores the best vertex's array as it stands before this step replaces vertices.
                If RecordStats Then CurrentStep.BestParameters = Simplex(BestIndex)
                ' The limit is checked before the step, so a run executes up to MaxIterations + 1
                ' steps before Iteration exceeds MaxIterations. Either way the run ends, and the
                ' restart count decides whether the fit ends too.
                If Isconverged(Simplex, FQses, Tolerance) OrElse Iteration > MaxIterations Then
                    If RecordStats Then
                        CurrentRun.Iterations = Iteration
                        CurrentRun.Runtime = (Date.Now - startTime).TotalMilliseconds
                        CurrentRun.Index = CurRestart
                        _LastNelderMeadStats.Runs.Add(CurrentRun)
                    End If


                    ' Only the last run produces the result; earlier runs, even ones stopped by
                    ' the iteration limit, go on to a restart.
                    If CurRestart = NumR Then
                        Dim resultptr As New FitResult With {
                            .FitParams = SimplexToPArray(InitialParams, Simplex(BestIndex), FitToParamDict),
                            .ErrorSum = bestestQsofar
                        }

                        ' Reduced chi-squared is the error sum divided by Data(0).Count minus the
                        ' number of free parameters. For example, an error of 12 with
                        ' Data(0).Count 10 and 4 parameters, 1 of them fixed, gives 12 / 7.
                        resultptr.ChiSquared = bestestQsofar /
                                               (Data(0).Count - (InitialParams.Count - FixedIndizes.Count))
                        resultptr.Errors = MiscFunctions.GetErrors(Data, nIndependentVariables, resultptr.FitParams,
                                                                   FixedIndizes, funct,
                                                                   DataIndexLookUp,
                                                                   Weights,
                                                                   bestestQsofar, resultptr.CovarianceMatrix)
                        resultptr.Iterations = Iteration
                        ' Success is judged on the final run only; a final run that stopped
                        ' through Isconverged reports AllOK.
                        If Iteration > MaxIterations Then
                            resultptr.Success = False
                            resultptr.Message = FitResult.ReturnMessage.MaxIterationsReached
                        Else
                            resultptr.Success = True
                            resultptr.Message = FitResult.ReturnMessage.AllOK
                        End If
                        If CalculateR2 Then
                            resultptr.Rsquared_L = MiscFunctions.GetR2Linear(Data, nIndependentVariables, funct,
                                                                             resultptr.FitParams, DataIndexLookUp)
                            resultptr.Rsquared_NL = MiscFunctions.GetR2Nonlinear(Data, nIndependentVariables, funct,
                                                                                 resultptr.FitParams,
                                                                                 DataIndexLookUp)
                        End If
                        Return resultptr
                    Else
                        ' A fresh start simplex is built around the best vertex of the finished
                        ' run and its errors are recomputed, which resets a simplex that may have
                        ' collapsed. FQses keeps its length because the vertex count stays
                        ' RealParamCount + 1.
                        Iteration = 0
                        Simplex = GetStartSimplex(SimplexToPArray(InitialParams, Simplex(BestIndex), FitToParamDict),
                                                  InitDist, UseConstrains, Constraints, RealParamCount,
                                                  FitToParamDict)

                        For i = 0 To Simplex.Count - 1
                            Dim tmpErr = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp,
                                                                        nIndependentVariables,
                                                                        SimplexToPArray(InitialParams, Simplex(i),
                                                                                        FitToParamDict))
                            FQses(i) = tmpErr
                        Next
                        CurRestart = CurRestart + 1
                        ' Leaves only the inner loop; the outer loop then opens a new run record
                        ' and restarts the timing.
                        Exit Do
                    End If
                End If

                'Reflect
                Dim reflectedpoint As Double()() = Reflect(Simplex, WorstIndex, -1)
                ' reflectedpoint is a whole new simplex in which only the worst vertex differs, so
                ' only that vertex needs a fresh error.
                Dim partmp As Double() = SimplexToPArray(InitialParams, reflectedpoint(WorstIndex), FitToParamDict)

                Dim Reflectederr As Double = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp, nIndependentVariables,
                        partmp)
                ' Plain reflection is kept when it lands between the best and the second-worst
                ' error, that is, when it beats the worst but is not a new best.
                If Reflectederr < SecWorstFqs AndAlso bestestQsofar <= Reflectederr Then
                    Simplex = reflectedpoint
                    FQses(WorstIndex) = Reflectederr
                    If RecordStats Then CurrentStep.SimplexAction = NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.Reflect
                ElseIf Reflectederr < bestestQsofar Then
                    ' A reflection better than the best tries going twice as far; with Factor -2
                    ' the point is 3·centroid − 2·worst. The expansion wins only if its error is
                    ' strictly below the reflected error.
                    Dim expandedpoint As Double()() = Reflect(Simplex, WorstIndex, -2)
                    Dim expandederr As Double = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp,
                                                                               nIndependentVariables,
                                                                               SimplexToPArray(InitialParams,
                                                                                               expandedpoint(
                                                                                                   WorstIndex),
                                                                                               FitToParamDict))
                    If expandederr < Reflectederr Then
                        Simplex = expandedpoint
                        FQses(WorstIndex) = expandederr
                        If RecordStats Then CurrentStep.SimplexAction = NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.Expand
                    Else
                        Simplex = reflectedpoint
                        FQses(WorstIndex) = Reflectederr
                        If RecordStats Then CurrentStep.SimplexAction = NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.Reflect
                    End If
                ElseIf Reflectederr >= SecWorstFqs Then
                    ' When the reflected point beats only the worst, Factor -0.5 is tried: the
                    ' point 1.5·centroid − 0.5·worst, half as far past the centroid as the
                    ' reflection.
                    If Reflectederr < WorstFqsofar AndAlso SecWorstFqs <= Reflectederr Then
                        Dim contractedpoint As Double()() = Reflect(Simplex, WorstIndex, -0.5)
                        Dim contractederr As Double = MiscFunctions.GetErrorSumQuick(Data, Weights, funct,
                                                                                     DataIndexLookUp,
                                                                                     nIndependentVariables,
                                                                                     SimplexToPArray(InitialParams,
                                                                                                     contractedpoint(
                                                                                                         WorstIndex),
                                                                                                     FitToParamDict))

                        ' The half step is kept if it is no worse than the reflection; otherwise
                        ' the whole simplex shrinks toward the best vertex.
                        If contractederr <= Reflectederr Then
                            Simplex = contractedpoint
                            FQses(WorstIndex) = contractederr
                            If RecordStats Then CurrentStep.SimplexAction =
                                    NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.Contract
                        Else
                            Simplex = Contract(Simplex, BestIndex, 0.5)
                            If RecordStats Then CurrentStep.SimplexAction =
                                    NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.ShrinkAll

                            ' After a shrink every vertex except the best has moved, so all of
                            ' their errors are refreshed while the best keeps its stored value.
                            For i = 0 To Simplex.Count - 1
                                If Not i = BestIndex Then
                                    Dim tmpErr = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp,
                                                                                nIndependentVariables, SimplexToPArray(InitialParams, Simplex(i), FitToParamDict))
                                    FQses(i) = tmpErr
                                End If
                            Next
                        End If
                    Else
                        ' The reflected point is no better than the worst, so Factor 0.5 is tried:
                        ' the midpoint between the centroid and the worst vertex, staying on the
                        ' worst vertex's side.
                        Dim OutsideContractedPoint As Double()() = Reflect(Simplex, WorstIndex, 0.5)
                        Dim OutsideContractedErr As Double = MiscFunctions.GetErrorSumQuick(Data, Weights, funct,
                                                                                            DataIndexLookUp,
                                                                                            nIndependentVariables,
                                                                                            SimplexToPArray(
                                                                                                InitialParams,
                                                                                                OutsideContractedPoint(
                                                                                                    WorstIndex),
                                                                                                FitToParamDict))
                        ' The new point is accepted only if it is strictly better than the current
                        ' worst error; otherwise the simplex shrinks as above.
                        If OutsideContractedErr < WorstFqsofar Then
                            Simplex = OutsideContractedPoint
                            If RecordStats Then CurrentStep.SimplexAction = NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.ReflectShrink
                            FQses(WorstIndex) = OutsideContractedErr
                        Else
                            Simplex = Contract(Simplex, BestIndex, 0.5)
                            If RecordStats Then CurrentStep.SimplexAction = NelderMeadFitStats.NealderMeadRun.NelderMeadStep.Action.ShrinkAll


                            For i = 0 To Simplex.Count - 1
                                If Not i = BestIndex Then
                                    Dim tmpErr = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp,
                                                                                nIndependentVariables, SimplexToPArray(InitialParams, Simplex(i), FitToParamDict))
                                    FQses(i) = tmpErr
                                End If
                            Next
                        End If
                    End If
                End If

                If RecordStats Then CurrentRun.Steps.Add(CurrentStep)
                ' Counted after every step, whichever branch ran.
                Iteration = Iteration + 1
            Loop
        Loop
    End Function

#Region "Nelder Mead Helper Methods"

    ''' <summary>
    ''' Copies initial, then writes simplex(i) to position FitToParam(i). For example, initial
    ''' (1,2,3), map {0→0, 1→2} and simplex (7,9) give (7,2,9); unmapped entries keep their initial,
    ''' fixed values. A new array is built on each call, so initial is left unchanged.
    ''' </summary>
    Private Shared Function SimplexToPArray(initial As Double(), simplex As Double(), FitToParam As Dictionary(Of Integer, Integer)) As Double()
        Dim Par(initial.Count - 1) As Double
        initial.CopyTo(Par, 0)
        For i = 0 To simplex.Count - 1
            Par(FitToParam(i)) = simplex(i)
        Next
        Return Par
    End Function

    ''' <summary>
    ''' Reports convergence when the relative spread of the vertex errors, their population standard
    ''' deviation divided by their mean, falls below Tolerance. For errors 1.0, 1.1 and 0.9 the mean
    ''' is 1.0, the squared deviations sum to 0.02 and sqrt(0.02/3) ≈ 0.082, so a Tolerance of 0.1
    ''' converges and 0.05 does not. Vertex positions are not checked.
    ''' </summary>
    Public Shared Function Isconverged(Simplex As Double()(), fqses As Double(), Tolerance As Double) As Boolean
        Dim MeanFQS As Double = 0
        For i = 0 To fqses.Count - 1
            MeanFQS += fqses(i)
        Next
        MeanFQS = MeanFQS / fqses.Count
        Dim DistFromMean As Double = 0
        For i = 0 To fqses.Count - 1
            Dim tmp As Double = (fqses(i) - MeanFQS)
            DistFromMean += tmp * tmp
        Next
        ' All errors exactly zero count as converged, a case where the ratio would be 0/0. Any NaN
        ' ratio compares False and so counts as not converged.
        If (DistFromMean = 0 AndAlso MeanFQS = 0) OrElse ((Math.Sqrt(DistFromMean / fqses.Count)) / MeanFQS) < Tolerance Then
            Return True
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Moves vertex index along the line through the centroid of the other vertices: new = (1 −
    ''' Factor)·centroid + Factor·old. For vertices (0,0) as index, (2,0) and (0,2), the centroid is
    ''' (1,1), so Factor -1 gives (2,2), -2 gives (3,3), -0.5 gives (1.5,1.5) and 0.5 gives
    ''' (0.5,0.5). Returns a copy; the passed simplex is only read.
    ''' </summary>
    Public Shared Function Reflect(ByRef Simplex As Double()(), index As Integer, Factor As Double) As Double()()
        Dim MCols As Integer = Simplex.Count - 1
        Dim MRows As Integer = Simplex.Count - 2
        Dim NewSimlex(MCols)() As Double
        Dim mean(MRows) As Double
        For i = 0 To MCols
            ReDim NewSimlex(i)(MRows)
            Simplex(i).CopyTo(NewSimlex(i), 0)
            If Not i = index Then
                For j = 0 To MRows
                    mean(j) += Simplex(i)(j)
                Next
            End If
        Next
        Dim ReflectedPoint(MRows) As Double
        ' mean holds the sum of the other vertices, not their average, so factor2 also divides by
        ' their count MCols. Each vertex is expected to have MRows + 1 entries, one fewer than the
        ' vertex count.
        Dim factor2 As Double = ((1 - Factor) / (MCols))
        For i = 0 To MRows
            ReflectedPoint(i) = factor2 * mean(i) + Factor * Simplex(index)(i)
        Next
        ReflectedPoint.CopyTo(NewSimlex(index), 0)
        Return NewSimlex
    End Function
    ''' <summary>
    ''' Moves every vertex except Index toward it: new = factor·(Index vertex + vertex). With factor
    ''' 0.5 this is the midpoint, so best (0,0) and vertex (2,4) give (1,2). Returns a new simplex;
    ''' the input is only read.
    ''' </summary>
    Public Shared Function Contract(ByRef Simplex As Double()(), Index As Integer, factor As Double) As Double()()
        Dim MCols As Integer = Simplex.Count - 1
        Dim MRows As Integer = Simplex.Count - 2

        Dim NewSimlex(MCols)() As Double
        For i = 0 To MCols
            ReDim NewSimlex(i)(MRows)
            Simplex(i).CopyTo(NewSimlex(i), 0)
            If Not i = Index Then
                For j = 0 To MRows
                    NewSimlex(i)(j) = factor * (Simplex(Index)(j) + Simplex(i)(j))
                Next
            End If
        Next
        Return NewSimlex
    End Function

    ''' <summary>
    ''' Vertex 0 holds the free parameters read from p through FitToParam; vertex i copies it and
    ''' changes only coordinate i − 1, giving RealPCount + 1 vertices of RealPCount entries each.
    ''' </summary>
    Public Shared Function GetStartSimplex(p As Double(), Dist As Double, HasConstrains As Boolean, constrains As Double()(), RealPCount As Integer, FitToParam As Dictionary(Of Integer, Integer)) As Double()()
        Dim NewSimplex(RealPCount)() As Double
        For i = 0 To NewSimplex.Count - 1
            ReDim NewSimplex(i)(RealPCount - 1)
            If i = 0 Then
                For j = 0 To RealPCount - 1
                    NewSimplex(0)(j) = p(FitToParam(j))
                Next
            Else
                For j = 0 To RealPCount - 1
                    NewSimplex(i)(j) = p(FitToParam(j))
                Next
                ' A Double converts to Boolean True when it is nonzero, so nonzero values are
                ' scaled by Dist, for example 4 to 4.2 with Dist 1.05. Scaling would leave a zero
                ' at zero, so a zero gets the small fixed value instead.
                If p(FitToParam(i - 1)) Then
                    NewSimplex(i)(i - 1) = p(FitToParam(i - 1)) * Dist
                Else
                    NewSimplex(i)(i - 1) = 0.0000025
                End If
                If HasConstrains Then
                    ' A perturbed value below the lower bound is moved off it by |lower|·(Dist −
                    ' 1): with lower −4.1 and value −4.2, the result is −4.1 + 0.205 = −3.895.
                    If NewSimplex(i)(i - 1) < constrains(0)(FitToParam(i - 1)) Then NewSimplex(i)(i - 1) = constrains(0)(FitToParam(i - 1)) + Math.Abs(constrains(0)(FitToParam(i - 1))) * (Dist - 1)
                    ' A perturbed value above the upper bound becomes upper / Dist: with upper
                    ' 10.2 and value 10.5, the result is about 9.714.
                    If NewSimplex(i)(i - 1) > constrains(1)(FitToParam(i - 1)) Then NewSimplex(i)(i - 1) = constrains(1)(FitToParam(i - 1)) / Dist
                End If
            End If
        Next
        Return NewSimplex
    End Function
    ''' <summary>
    ''' Makes a single pass over FQses. Best uses &lt;=, so on ties the last index wins; worst uses
    ''' &gt;, so the first index of the highest error wins and the previous worst drops to second
    ''' worst. For errors 3, 5, 1, 5 the best is 2, the worst is 1 and the second worst is 3 with
    ''' the same error 5, so second worst can equal worst on ties.
    ''' </summary>
    Public Shared Sub GetBestWorst(simplex As Double()(), ByRef WorstInd As Integer, ByRef WorstFQS As Double, ByRef SecWorstInd As Integer, ByRef SecWorstFQS As Double, ByRef BestInd As Integer, ByRef BestFQS As Double, ByRef FQSes As Double())
        ' Only the values are reset; the indices keep what the caller passed in until a vertex
        ' overwrites them.
        BestFQS = Double.PositiveInfinity
        SecWorstFQS = Double.NegativeInfinity
        WorstFQS = Double.NegativeInfinity

        For i = 0 To simplex.Count - 1
            Dim cFQS As Double = FQSes(i)

            If cFQS <= BestFQS Then
                BestFQS = cFQS
                BestInd = i
            End If
            If cFQS > WorstFQS Then
                SecWorstFQS = WorstFQS
                SecWorstInd = WorstInd
                WorstFQS = cFQS
                WorstInd = i
            ElseIf cFQS > SecWorstFQS And Not i = WorstInd Then
                SecWorstFQS = cFQS
                SecWorstInd = i
            End If

        Next
    End Sub

#End Region

End Class
End Namespace
