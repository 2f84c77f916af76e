' Minimizes the weighted squared error of a fit function by Levenberg-Marquardt damping. Each
' accepted step builds the Jacobian, the product JᵀWJ, its diagonal and JᵀWF once. Repeated solves
' then vary only the damping Factor until a trial point lowers the error sum. Fixed parameters
' stay out of the matrices through FitToParamDict and keep their values. After the loop the best
' parameters give the error sum, reduced chi², the errors from GetErrors and, optionally, both R²
' values.
Imports quasaNia.telnoVan.MatrixOperations

Namespace telnoVan.Fitting.GeneralFitter
Class LevenbergMarquardtFitter

#Region "Declarations"
    ''' <summary>
    ''' Carries the parallelism degree and the derivative method given to the constructors into the
    ''' Jacobian and error routines.
    ''' </summary>
    Private MiscFunctions As New quasaNia.telnoVan.Fitting.GeneralFitter.FittingShared.FittingShared
    Private _RecordStats As Boolean = False
    Private _LastLevenbergMarquardtStats As LevenbergMarquardtStats
#End Region

#Region "Constructors"
    Public Sub New()
    End Sub
    Public Sub New(ParallelismDegree As Integer)
        MiscFunctions.ParallelismDegree = ParallelismDegree
    End Sub
    Public Sub New(ParallelismDegree As Integer, Derivative As quasaNia.telnoVan.Fitting.GeneralFitter.FittingShared.FittingShared.enDerivative)
        MiscFunctions.ParallelismDegree = ParallelismDegree
        MiscFunctions.Derivative = Derivative
    End Sub
#End Region

#Region "Properties"
    Public Property RecordStats As Boolean
        Get
            Return _RecordStats
        End Get
        Set(value As Boolean)
            _RecordStats = value
        End Set
    End Property
    Public ReadOnly Property LastLevenbergMarquardtStats As LevenbergMarquardtStats
        Get
            Return _LastLevenbergMarquardtStats
        End Get
    End Property
#End Region

#Region "LevenbergFit"
    ''' <summary>
    ''' Returns the best parameters found and their fit statistics; statistics are kept only when
    ''' RecordStats is on.
    ''' </summary>
    Public Function Fit(Data As Double()(), nIndependentVariables As Integer, Weights() As Double, funct As quasaNia.telnoVan.Fitting.GeneralFitter.FittingShared.FittingShared.deleFitFunction, InitialParams() As Double, FixedIndizes As List(Of Integer), Constraints As Double()(), MaxIterations As Integer, Lambda As Double, Tolerance As Double, CalculateR2 As Boolean, DataIndexLookUp As Dictionary(Of Integer, Integer), FitToParamDict As Dictionary(Of Integer, Integer)) As FitResult
        Dim ConstraintFlag As Boolean = Constraints IsNot Nothing
        Dim NData As Integer = Data(0).Count

        ' With no iterations allowed or every parameter fixed, the starting values are only
        ' evaluated, not fitted.
        If MaxIterations = 0 OrElse FixedIndizes.Count >= InitialParams.Count Then
            Return MiscFunctions.GetNonfittedResult(Data, nIndependentVariables, Weights, DataIndexLookUp, funct, InitialParams, CalculateR2, FitResult.ReturnMessage.AllOK)
        Else
            'Do Initializations
            Dim nRealParams As Integer = InitialParams.Count - FixedIndizes.Count
            Dim deltaY As Double = Double.PositiveInfinity
            Dim iStep As Integer = 0
            ' Damping λ: a large value gives short gradient-like steps, a small value gives
            ' Gauss-Newton steps.
            Dim Factor As Double = Lambda
            Dim taken As Integer = 0
            ' When False, the matrices from the last accepted point are reused and only Factor
            ' changes.
            Dim takeStep As Boolean = True

            'Initialize matrices
            Dim F As New Matrix(NData, 1)
            Dim ATWA As New Matrix(nRealParams, nRealParams) 'Weighted Jacobi Matrix Jt * W * J, in this case W is diagonal only (squareroot of weights)
            ' Only its diagonal is written, copied from ATWA, so the damping term scales each
            ' parameter by its own curvature.
            Dim iBeta As New Matrix(nRealParams, nRealParams) 'Weighted Jacobi Matrix Jt * W * J with modified diagonal
            Dim BetaVector As New Matrix(nRealParams, 1)

            Dim newParams(0 To InitialParams.Count - 1) As Double
            Dim keepParams(0 To InitialParams.Count - 1) As Double
            Dim result As Integer
            Dim SSR As Double = 0
            Dim MinimizationFunction As Double

            'Enforce Constraints on initial value
            If ConstraintFlag Then
                For i As Integer = 0 To InitialParams.Count - 1
                    If Not FixedIndizes.Contains(i) Then
                        If InitialParams(i) < Constraints(0)(i) Then InitialParams(i) = Constraints(0)(i)
                        If InitialParams(i) > Constraints(1)(i) Then InitialParams(i) = Constraints(1)(i)
                    End If
                Next
            End If

            Dim BestFitResult As New FitResult
            ReDim BestFitResult.FitParams(InitialParams.Count - 1)
            InitialParams.CopyTo(newParams, 0)
            InitialParams.CopyTo(BestFitResult.FitParams, 0)
            BestFitResult.Message = FitResult.ReturnMessage.AllOK
            Dim iLevenbergMarquardtStats As LevenbergMarquardtStats = Nothing
            If RecordStats Then iLevenbergMarquardtStats = New LevenbergMarquardtStats
            Dim iStart As Date = Date.Now

            Do
                If takeStep Then
                    'Calculate the Jacobi matrix
                    MinimizationFunction = 0.0#
                    ' F is passed here and later read as the per-point vector that BetaVector is
                    ' built from.
                    MinimizationFunction = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp, nIndependentVariables, newParams, F)

                    ' If no step is ever accepted, ErrorSum still reports the starting error.
                    If iStep = 0 Then SSR = MinimizationFunction

                    ' Has a column only for each free parameter, through FitToParamDict, and a row
                    ' per data point.
                    Dim iJacobian As Matrix = MiscFunctions.GetJacobiMatrixFixed(Data, nIndependentVariables, funct, DataIndexLookUp, newParams, FitToParamDict)

                    'Create the Hessian-like matrix ATWA: Jt * W * J, in this case W is diagonal only (squareroot of weights)
                    For c As Integer = 1 To nRealParams
                        For r As Integer = 1 To nRealParams
                            'do scalar product
                            Dim SumProd As Double = 0.0#
                            ' Matrix indices start at 1 while Weights starts at 0, hence k - 1.
                            For k As Integer = 1 To NData
                                SumProd += iJacobian(k, c) * iJacobian(k, r) * Weights(k - 1)
                            Next
                            ATWA(r, c) = SumProd
                        Next
                    Next

                    'Create modified matrix for the Hessian-like matrix
                    For c As Integer = 1 To nRealParams
                        iBeta(c, c) = ATWA(c, c)
                    Next

                    'Create the BetaVector Jt * W * E, in this case W is diagonal only (squareroot of weights)
                    For r As Integer = 1 To BetaVector.Rows
                        Dim SumProd As Double = 0.0#
                        For k As Integer = 1 To NData
                            SumProd += iJacobian(k, r) * F(k, 1) * Weights(k - 1)
                        Next
                        BetaVector(r, 1) = SumProd
                    Next

                End If

                'Matrix is now calculated, begin iterations
                Dim DinvTR As Matrix = Matrix.Inverse(ATWA + Factor * iBeta)
                If DinvTR Is Nothing Then
                    ' Ends the fit unsuccessfully, and Message keeps whatever value it already
                    ' had.
                    result = 3
                    BestFitResult.Success = False
                    Exit Do
                End If

                Dim goodstep As Matrix = DinvTR * BetaVector
                'take step and create new tentative parameters a+da
                newParams.CopyTo(keepParams, 0)
                For j As Integer = 0 To nRealParams - 1
                    ' The step is subtracted only at the mapped free indices, so fixed entries of
                    ' keepParams keep their values.
                    Dim t As Double = keepParams(FitToParamDict.Item(j)) - goodstep(j + 1, 1)
                    keepParams(FitToParamDict.Item(j)) = t
                Next

                'Bring tentative parameters within constraints
                If ConstraintFlag Then
                    MiscFunctions.EnforceConstraintsSimple(newParams, keepParams, Constraints)
                End If

                'calculate chi2 with tentative parameters and comare to previous
                Dim newchi2 As Double = MiscFunctions.GetErrorSumQuick(Data, Weights, funct, DataIndexLookUp, nIndependentVariables, keepParams)
                ' Positive when the trial point lowers the error sum.
                deltaY = MinimizationFunction - newchi2

                'calculate step threshold
                Dim stoperror As Double = (Math.Abs(newchi2) + Math.Abs(MinimizationFunction)) * Tolerance

                ' A rise or a non-finite value rejects the trial point; the recorded step keeps
                ' the old error and parameters.
                If deltaY <= 0.0# OrElse Double.IsInfinity(newchi2) OrElse Double.IsInfinity(MinimizationFunction) OrElse Double.IsNaN(newchi2) OrElse Double.IsNaN(MinimizationFunction) Then
                    'objective function rose / step bad
                    'increase lambda / take bigger step a-bit-bigger step
                    If RecordStats Then iLevenbergMarquardtStats.Steps.Add(New LevenbergMarquardtStats.LevenbergMarquardtStep(False, Factor, MinimizationFunction, newParams))
                    ' Growing λ fivefold on rejection and shrinking it tenfold on acceptance moves
                    ' the method between gradient-like and Gauss-Newton behaviour.
                    Factor = Factor * 5
                    takeStep = False
                Else

                    If RecordStats Then iLevenbergMarquardtStats.Steps.Add(New LevenbergMarquardtStats.LevenbergMarquardtStep(True, Factor, newchi2, keepParams))

                    'objective functions fell/ step good / accept this parameters for next iteration
                    'lambda approaches gauss-newton
                    Factor = Factor / 10.0#
                    takeStep = True

                    'Take in new parameters and set new minimum function value
                    For j As Integer = 0 To keepParams.Count - 1
                        newParams(j) = keepParams(j)
                        BestFitResult.FitParams(j) = keepParams(j)
                    Next
                    SSR = newchi2
                    taken = taken + 1

                End If

                iStep = iStep + 1

                ' This also applies after a rejected step, since only |deltaY| is compared. For
                ' example, a rise of 0.1 against a threshold of 2 still ends the fit as
                ' successful.
                If Not Double.IsInfinity(deltaY) AndAlso Not Double.IsInfinity(stoperror) AndAlso Math.Abs(deltaY) <= stoperror Then
                    'change in squaredsum or squared sum itself is within stopping criterion
                    'finished!
                    result = 1
                    BestFitResult.Message = FitResult.ReturnMessage.AllOK
                    BestFitResult.Success = True
                ElseIf Factor > 1.0E+60 OrElse iStep >= MaxIterations OrElse Factor < 1.0E-60 Then
                    'max steps made or try increasing stepsize from gaussnewton algorithm
                    If iStep >= MaxIterations Then BestFitResult.Message = FitResult.ReturnMessage.MaxIterationsReached Else BestFitResult.Message = FitResult.ReturnMessage.FactorOutofBound
                    result = 2
                    BestFitResult.Success = False
                Else
                    'nothing reached
                    result = 0
                End If
            Loop While result = 0

            'create Best Fit
            BestFitResult.Iterations = iStep
            BestFitResult.SuccessfulIterations = taken
            ' The best parameters are copied back so errors and R² are computed at the accepted
            ' point.
            BestFitResult.FitParams.CopyTo(newParams, 0)
            BestFitResult.ErrorSum = SSR
            ' Reduced chi²: SSR over the points minus the free parameters, for example SSR / 16
            ' with 20 points, 5 parameters and 1 fixed. When the points equal the free parameters
            ' the result is Infinity or NaN.
            BestFitResult.ChiSquared = SSR / (NData - (InitialParams.Count - FixedIndizes.Count))
            BestFitResult.CovarianceMatrix = Nothing
            BestFitResult.Errors = MiscFunctions.GetErrors(Data, nIndependentVariables, newParams, FixedIndizes, funct, DataIndexLookUp, Weights, SSR, BestFitResult.CovarianceMatrix)

            If CalculateR2 Then
                BestFitResult.Rsquared_L = MiscFunctions.GetR2Linear(Data, nIndependentVariables, funct, newParams, DataIndexLookUp)
                BestFitResult.Rsquared_NL = MiscFunctions.GetR2Nonlinear(Data, nIndependentVariables, funct, newParams, DataIndexLookUp)
            Else
                ' NaN marks R² as not computed.
                BestFitResult.Rsquared_L = Double.NaN
                BestFitResult.Rsquared_NL = Double.NaN
            End If

            If RecordStats Then
                iLevenbergMarquardtStats.Iterations = iStep
                ' Wall-clock time of the whole fit, in milliseconds.
                iLevenbergMarquardtStats.Runtime = (Date.Now - iStart).TotalMilliseconds
                _LastLevenbergMarquardtStats = iLevenbergMarquardtStats
            Else
                ' Cleared so stale statistics from an earlier call on this fitter are not
                ' reported.
                _LastLevenbergMarquardtStats = Nothing
            End If

            Fit = BestFitResult
        End If
    End Function

#End Region

End Class
End Namespace
