' Computes a distribution of relaxation times from processed impedance data. It builds real,
' imaginary and regularization matrices for the selected basis function, handles the
' regularization parameter lambda, and solves a bound-constrained quadratic program with alglib.
' CreateCalculator picks a concrete subclass depending on whether capacitance is fitted.
' Subclasses supply the matrix assembly, the solver start values, scales and bounds, and the
' extraction of the gamma values from the solution. Calculate runs assembly, lambda handling,
' matrix combination by data type, solving and mapping in that order, and reports progress steps 0
' to 5 through the ProgressUpdate event. A separate shared helper class turns the enum settings
' into display strings.
Imports System.Threading
Imports quasaNia.Controls
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan.Impedance.DRTv2.Solvers.Capacitance
Imports quasaNia.telnoVan.Impedance.DRTv2.Solvers.Normal
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Misc

Namespace telnoVan.Impedance.DRTv2
''' <summary>
''' Shared display-text helpers; each overload ends in a default return, so any value not tested
''' explicitly gets the last label.
''' </summary>
Public Class DRTCommonTools
    ''' <summary>
    ''' Gets a display name for <paramref name="dataType"/>.
    ''' </summary>
    Public Shared Function GetDisplayname(ByVal dataType As DataType) As String
        ' Anything other than Complex or Real, including undefined enum values, is shown as
        ' "Imaginary".
        If dataType = DataType.Complex Then Return "Complex"
        If dataType = DataType.Real Then Return "Real"
        Return "Imaginary"
    End Function

    ''' <summary>
    ''' Gets a display name for <paramref name="disc"/>.
    ''' </summary>
    Public Shared Function GetDisplayname(ByVal disc As DiscretizationFunction) As String
        If disc = DiscretizationFunction.Gaussian Then Return "Gaussian"
        If disc = DiscretizationFunction.C2Matern Then Return "Matérn C²"
        If disc = DiscretizationFunction.C4Matern Then Return "Matérn C⁴"
        If disc = DiscretizationFunction.C6Matern Then Return "Matérn C⁶"
        ' Every value not matched above, not only InverseQuadratic, is labelled "Inv. Quadratic".
        Return "Inv. Quadratic"
    End Function

    ''' <summary>
    ''' Gets a display name for <paramref name="disc"/>.
    ''' </summary>
    Public Shared Function GetDisplayname(ByVal disc As DuplicateFrequencyTreatment, listForm As Boolean) As String

        ' listForm selects a short label with a "Dup. Freq:" prefix for list display; otherwise a
        ' plain phrase is returned.
        If disc = DuplicateFrequencyTreatment.RemoveKeepFirst Then Return If(listForm, "Dup. Freq: First", "Keep first only")
        If disc = DuplicateFrequencyTreatment.RemoveKeepLast Then Return If(listForm, "Dup. Freq: Last", "Keep last only")
        If disc = DuplicateFrequencyTreatment.Average Then Return If(listForm, "Dup. Freq: Average", "Average")

        ' Any treatment not matched above is labelled as ignored.
        Return If(listForm, "Dup. Freq: Ignore", "Ignore")
    End Function

    ''' <summary>
    ''' Gets a display name for <paramref name="pol"/>.
    ''' </summary>
    Public Shared Function GetDisplayname(ByVal pol As PolarizationRemovalMode, longForm As Boolean) As String
        ' longForm chooses full phrases; the short branch abbreviates polarization to "pola.".
        If (longForm) Then
            Select Case pol
                Case PolarizationRemovalMode.DoNothing : Return "Ignore polarization"
                Case PolarizationRemovalMode.Subtract : Return "Subtract polarization"
                ' Case Else covers every mode other than DoNothing and Subtract.
                Case Else : Return "Subtract and remove affected points"
            End Select
        Else
            Select Case pol
                Case PolarizationRemovalMode.DoNothing : Return "Ignore pola."
                Case PolarizationRemovalMode.Subtract : Return "Subtract pola."
                Case Else : Return "Subtract & remove pola."
            End Select
        End If
    End Function

    ''' <summary>
    ''' Gets a display text for the interpolation setting.
    ''' </summary>
    Public Shared Function GetInterpolationText(ByVal doInterpolate As Boolean, ByVal interpolationAmount As Integer) As String
        ' When interpolation is off, the amount is not shown at all; for example, (True, 200)
        ' gives "Interpolate to 200".
        If Not doInterpolate Then Return "No interpolation"
        Return $"Interpolate to {interpolationAmount}"
    End Function

End Class
''' <summary>
''' Class to calculate the DRT with or without capacitance fitting of a given input.
''' </summary>
Public MustInherit Class DRTCalculatorBase
    Implements IDRTCalculator

    ''' <summary>
    ''' Set only in the constructor and read by every calculation method, and by subclasses through
    ''' Data and Settings.
    ''' </summary>
    Private ReadOnly _input As DRTInputData
    Private ReadOnly _settings As DRTSettings

    Protected Sub New(ByVal input As DRTInputData, ByVal settings As DRTSettings)
        _input = input
        _settings = settings
    End Sub

    Protected ReadOnly Property Data As DRTInputData
        Get
            Return _input
        End Get
    End Property

    Protected ReadOnly Property Settings As DRTSettings
        Get
            Return _settings
        End Get
    End Property

    ''' <summary>
    ''' FitCapacitance False yields a NormalDRTSolver and True a CapacitanceDRTSolver; both receive
    ''' the same input and settings.
    ''' </summary>
    Public Shared Function CreateCalculator(ByVal input As DRTInputData, ByVal settings As DRTSettings) As IDRTCalculator
        If Not settings.FitCapacitance Then Return New Solvers.Normal.NormalDRTSolver(input, settings)
        Return New Solvers.Capacitance.CapacitanceDRTSolver(input, settings)
    End Function

    ''' <summary>
    ''' Raised through OnProgressUpdate with step indices 0 to 5 as Calculate advances; handlers run
    ''' synchronously on the calculating thread.
    ''' </summary>
    Public Event ProgressUpdate As EventHandler(Of DRTProgressUpdateEventArgs) Implements IDRTCalculator.ProgressUpdate

    ''' <summary>
    ''' Builds the three assembly matrices without cancellation support and wraps them in a
    ''' LambdaOptimizer, so the caller can drive the lambda search; progress reports stop at index
    ''' 2.
    ''' </summary>
    Public Function GetLambdaOptimizer() As LambdaOptimizer
        Dim token = CancellationToken.None
        Dim basisFunction As IBasisFunction
        ' The same basis-function selection is repeated in all three calculation methods; a new
        ' DiscretizationFunction value must be added to each of them, or that method throws.
        If _settings.BasisFunction = DiscretizationFunction.Gaussian Then
            basisFunction = New GaussianDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C6Matern Then
            basisFunction = New C6MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C4Matern Then
            basisFunction = New C4MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C2Matern Then
            basisFunction = New C2MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.InverseQuadratic Then
            basisFunction = New InverseQuadraticDiscretization
        Else
            Throw New DRTCalculationException("Invalid discretization function selected.")
        End If

        ' Epsilon depends on the frequency spacing of this processed data (see GetEpsilon).
        Dim Z = _input.ProcessedData
        Dim epsilon = GetEpsilon(basisFunction)
        Dim matrixAssembly = GetMatrixAssembly()


        ' Only alglib failures are wrapped in DRTCalculationException; other exceptions from
        ' assembly propagate unchanged.
        Try
            OnProgressUpdate("Assembling data...", 0)
            Dim matrix_A_real = matrixAssembly.CreateMatrix_A_real(Z, epsilon, basisFunction, _settings, token)
            OnProgressUpdate("Assembling data...", 1)
            Dim matrix_A_imag = matrixAssembly.CreateMatrix_A_imag(Z, epsilon, basisFunction, _settings, token)
            OnProgressUpdate("Assembling data...", 2)
            Dim matrix_M = matrixAssembly.CreateMatrix_M(Z, epsilon, basisFunction, _settings, token)
            Return New LambdaOptimizer(matrix_A_real, matrix_A_imag, matrix_M, Z)
        Catch ex As alglib.alglibexception
            Throw New DRTCalculationException("Failed to assemble data matrizes", ex)
        End Try
    End Function

    ''' <summary>
    ''' Calculates lambda CV scores for a given lambda.
    ''' </summary>
    Public Function CalculateLambdaCVScores(ByVal lambda As Double, cancel As CancellationToken) As IReadOnlyCollection(Of LambdaOptimizerResult) Implements IDRTCalculator.CalculateLambdaCVScores
        ' Repeats the assembly done by Calculate, then asks the optimizer for all scores at the
        ' single given lambda, without solving the DRT.
        Dim basisFunction As IBasisFunction
        If _settings.BasisFunction = DiscretizationFunction.Gaussian Then
            basisFunction = New GaussianDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C6Matern Then
            basisFunction = New C6MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C4Matern Then
            basisFunction = New C4MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C2Matern Then
            basisFunction = New C2MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.InverseQuadratic Then
            basisFunction = New InverseQuadraticDiscretization
        Else
            Throw New DRTCalculationException("Invalid discretization function selected.")
        End If

        Dim Z = _input.ProcessedData
        Dim epsilon = GetEpsilon(basisFunction)
        Dim matrixAssembly = GetMatrixAssembly()

        Dim matrix_A_real As Matrix
        Dim matrix_A_imag As Matrix
        Dim matrix_M As Matrix
        Try
            OnProgressUpdate("Assembling data...", 0)
            matrix_A_real = matrixAssembly.CreateMatrix_A_real(Z, epsilon, basisFunction, _settings, cancel)
            ' Checked after each matrix so that a cancellation stops the work before the next
            ' matrix is built; the OperationCanceledException is not wrapped, because only
            ' alglibexception is caught.
            cancel.ThrowIfCancellationRequested()
            OnProgressUpdate("Assembling data...", 1)
            matrix_A_imag = matrixAssembly.CreateMatrix_A_imag(Z, epsilon, basisFunction, _settings, cancel)
            cancel.ThrowIfCancellationRequested()
            OnProgressUpdate("Assembling data...", 2)
            matrix_M = matrixAssembly.CreateMatrix_M(Z, epsilon, basisFunction, _settings, cancel)
            cancel.ThrowIfCancellationRequested()
        Catch ex As alglib.alglibexception
            Throw New DRTCalculationException("Failed to assemble data matrizes", ex)
        End Try

        Dim optimizer As New LambdaOptimizer(matrix_A_real, matrix_A_imag, matrix_M, Z)
        Return optimizer.GetAllScores(lambda)
    End Function

    ''' <summary>
    ''' Calculates a DRT result using the given settings.
    ''' </summary>
    Public Function Calculate(ByVal cancel As CancellationToken) As DRTResult Implements IDRTCalculator.Calculate
        Dim basisFunction As IBasisFunction
        If _settings.BasisFunction = DiscretizationFunction.Gaussian Then
            basisFunction = New GaussianDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C6Matern Then
            basisFunction = New C6MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C4Matern Then
            basisFunction = New C4MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.C2Matern Then
            basisFunction = New C2MaternDiscretization
        ElseIf _settings.BasisFunction = DiscretizationFunction.InverseQuadratic Then
            basisFunction = New InverseQuadraticDiscretization
        Else
            Throw New DRTCalculationException("Invalid discretization function selected.")
        End If

        Dim Z = _input.ProcessedData
        Dim epsilon = GetEpsilon(basisFunction)
        Dim matrixAssembly = GetMatrixAssembly()

        Dim matrix_A_real As Matrix
        Dim matrix_A_imag As Matrix
        Dim matrix_M As Matrix

        Try
            OnProgressUpdate("Assembling data...", 0)
            matrix_A_real = matrixAssembly.CreateMatrix_A_real(Z, epsilon, basisFunction, _settings, cancel)
            cancel.ThrowIfCancellationRequested()
            OnProgressUpdate("Assembling data...", 1)
            matrix_A_imag = matrixAssembly.CreateMatrix_A_imag(Z, epsilon, basisFunction, _settings, cancel)
            cancel.ThrowIfCancellationRequested()
            OnProgressUpdate("Assembling data...", 2)
            matrix_M = matrixAssembly.CreateMatrix_M(Z, epsilon, basisFunction, _settings, cancel)
            cancel.ThrowIfCancellationRequested()
        Catch ex As alglib.alglibexception
            Throw New DRTCalculationException("Failed to assemble data matrizes", ex)
        End Try

        ' Settings.Lambda is used as it is, unless automatic optimization replaces it below.
        Dim lambda As Double = Settings.Lambda
        Dim optimizer As New LambdaOptimizer(matrix_A_real, matrix_A_imag, matrix_M, Z)

        Dim lambdaResult As LambdaOptimizerResult
        ' AutomaticLambda searches for a lambda and adopts it; ScoreOnly keeps the configured
        ' lambda but records its score; any other level records a non-optimized result without
        ' scoring.
        If Settings.LambdaOptimization = LambdaOptimizationLevel.AutomaticLambda Then
            lambdaResult = optimizer.Optimize()
            lambda = lambdaResult.Lambda
        ElseIf Settings.LambdaOptimization = LambdaOptimizationLevel.ScoreOnly Then
            lambdaResult = optimizer.GetOptimizationScore(lambda)
        Else
            lambdaResult = LambdaOptimizerResult.NonOptimized(lambda)
        End If

        Dim lambdaDetails = New LambdaDetails(lambdaResult)

        OnProgressUpdate("Preparing solver...", 3)

        ' DataType decides which rows enter the fit: Complex combines both the real and imaginary
        ' matrices, Real uses only the real one, and anything else uses the imaginary one.
        Dim matrizes As CombinedMatrizes
        Try
            If _settings.DataType = DataType.Complex Then
                matrizes = MatrixAssemblyCommon.CombineComplex(matrix_A_real, matrix_A_imag, Z, matrix_M, lambda, cancel)
            ElseIf _settings.DataType = DataType.Real Then
                matrizes = MatrixAssemblyCommon.CombineReal(matrix_A_real, Z, matrix_M, lambda, cancel)
            Else
                matrizes = MatrixAssemblyCommon.CombineImag(matrix_A_imag, Z, matrix_M, lambda, cancel)
            End If
        Catch ex As alglib.alglibexception
            Throw New DRTCalculationException("Failed to combine solver input matrizes", ex)
        End Try
        cancel.ThrowIfCancellationRequested()

        OnProgressUpdate("Solving DRT...", 4)
        Dim result_vector As Double()
        ' QuickQP is tried in addition to BLEIC only when lambda is at least 1e-10; for example,
        ' lambda 1e-3 runs both solvers, while lambda 0 runs BLEIC alone.
        Try
            ' Perform the actual DRT
            result_vector = SolveAlglib(matrizes, cancel, lambda >= 0.0000000001)

        Catch dex As DRTCalculationException
            ' A DRTCalculationException from the solver chain is rethrown unchanged so it is not
            ' wrapped twice; alglib and arithmetic errors get a uniform message.
            Throw
        Catch ex As alglib.alglibexception
            Throw New DRTCalculationException("Failed to solve the DRT", ex)
        Catch ex As ArithmeticException
            Throw New DRTCalculationException("Failed to solve the DRT", ex)
        End Try

        OnProgressUpdate("Assembling results...", 5)
        cancel.ThrowIfCancellationRequested()

        ' The objective value 0.5·xᵀHx + c·x at the chosen solution, handed to the subclass for
        ' its solver details.
        Dim minimum = GetValue(result_vector, matrizes)

        Dim resultInfo = GetSolverDetails(minimum, result_vector, lambdaDetails)

        ' The output range reaches beyond the measured frequencies by ResultExtrapolationFactor at
        ' both ends; data from 1 Hz to 1 MHz with factor 10 gives 0.1 Hz to 10 MHz.
        Dim minF = _input.ProcessedData.Min(Function(d) d.Frequency) / Settings.ResultExtrapolationFactor
        Dim maxF = _input.ProcessedData.Max(Function(d) d.Frequency) * Settings.ResultExtrapolationFactor
        Dim resultLength = Settings.ResultLength
        If (Settings.AutoDetermineResultLength) Then
            Dim lgMin = Math.Log10(minF)
            ' The automatic length is 125 points per decade, clamped to 10..5000. The 0.1 Hz to 10
            ' MHz range spans 8 decades and gives 1000 points, while a span under 0.08 decades
            ' gives 10; Abs keeps a reversed range positive.
            resultLength = Math.Min(Math.Max(CInt(Math.Abs((Math.Log10(maxF) - lgMin) * 125)), 10), 5000)
        End If

        Dim ft = GetFreqs(minF, maxF, resultLength)

        ' The subclass strips entries that are not gamma values, so only those are mapped onto the
        ' output frequencies.
        Dim results = GetGammaOnlyResultVector(result_vector)

        Dim resultPoints = ArrayMapping.MapToGamma(ft, Z, results, epsilon, basisFunction, cancel)

        Return New DRTResult(resultPoints, resultInfo, Settings)
    End Function

    ''' <summary>
    ''' Gets the DRTResultSolverDetails for the specified values. Method does not need to throw for non-convergence.
    ''' </summary>
    Protected MustOverride Function GetSolverDetails(ByVal minimum As Double, ByVal resultVector As Double(), ByVal lambdaDetails As LambdaDetails) As DRTResultSolverDetails

    ''' <summary>
    ''' Sets up an alglib QP with H as the quadratic term, the first row of c as the linear term,
    ''' box bounds and per-variable scaling. algo 0 selects BLEIC, 1 QuickQP and anything else
    ''' Cholesky. A non-positive termination type, a missing or wrong-length solution, or a
    ''' non-finite objective throws DRTCalculationException; otherwise the objective and the
    ''' solution are returned together.
    ''' </summary>
    Private Shared Function GetX(init As Double(), scale As Double(), matrizes As CombinedMatrizes, lb As Double(), ub As Double(), algo As Integer) As Tuple(Of Double, Double())
        Dim H As Double(,) = matrizes.H.ToDoubleMatrix2()
        Dim solution() As Double = {}
        Dim rep As alglib.minqpreport = Nothing
        Dim qpstate As alglib.minqpstate = Nothing

        alglib.minqpcreate(init.Length, qpstate)
        alglib.minqpsetquadraticterm(qpstate, H)
        ' c is held as a single-row matrix, and its row 1 is the linear coefficient vector; rows
        ' are counted from 1.
        alglib.minqpsetlinearterm(qpstate, matrizes.c.MatrixRow(1))
        alglib.minqpsetstartingpoint(qpstate, init)
        alglib.minqpsetbc(qpstate, lb, ub)
        alglib.minqpsetscale(qpstate, scale)

        If algo = 0 Then
            alglib.minqpsetalgobleic(qpstate, 0, 0, 0, 0)
        ElseIf algo = 1 Then
            alglib.minqpsetalgoquickqp(qpstate, 0, 0, 0, 0, True)
        Else
            alglib.minqpsetalgocholesky(qpstate)
        End If

        ' QP Solve
        alglib.minqpoptimize(qpstate)
        alglib.minqpresults(qpstate, solution, rep)

        If rep.terminationtype <= 0 OrElse solution Is Nothing OrElse solution.Length <> init.Length Then
            Throw New DRTCalculationException($"QP Solver '{algo}' failed to find a solution: {rep.terminationtype}")
        End If

        Dim minimum = GetValue(solution, matrizes)

        If Double.IsNaN(minimum) OrElse Double.IsInfinity(minimum) Then
            Throw New DRTCalculationException($"QP Solver '{algo}' failed to find a valid minimum: {rep.terminationtype}")
        End If

        Return Tuple.Create(minimum, solution)
    End Function


    ''' <summary>
    ''' Wraps p as an n×1 column vector and evaluates 0.5·pᵀHp + c·p, the same objective the QP
    ''' minimizes; the 1×1 result is read at (1,1) because Matrix indexes from 1.
    ''' </summary>
    Private Shared Function GetValue(ByVal p() As Double, ByVal matrizes As CombinedMatrizes) As Double
        Dim m As New Matrix(p.Count, 1)
        m.MatrixColumn(1) = p
        Return (0.5 * m.Transpose() * matrizes.H * m + matrizes.c * m)(1, 1)
    End Function

    ''' <summary>
    ''' Per-variable arrays supplied by subclasses; GetX sizes the problem from InitValues.Length,
    ''' so the scales and both bounds must have that same length.
    ''' </summary>
    Protected Structure AlgLibSolverInput
        Public ReadOnly InitValues As Double()
        Public ReadOnly ScaleValues As Double()
        Public ReadOnly LowerBounts As Double()
        Public ReadOnly UpperBounds As Double()

        Public Sub New(ByVal initValues() As Double, ByVal scaleValues() As Double, ByVal lowerBounts() As Double, ByVal upperBounds() As Double)
            Me.InitValues = initValues
            Me.ScaleValues = scaleValues
            Me.LowerBounts = lowerBounts
            Me.UpperBounds = upperBounds
        End Sub
    End Structure

    ''' <summary>
    ''' Runs BLEIC and, if allowed, QuickQP on the same input. Any exception from a run is recorded,
    ''' and that run gets an infinite objective so the other run can still win.
    ''' </summary>
    Private Function SolveAlglib(ByVal matrizes As CombinedMatrizes, ByVal cancel As CancellationToken, ByVal useQuickQP As Boolean) As Double()
        Dim input = GetAlgLibInput(matrizes.H, matrizes.c, cancel)
        Dim z1 As Tuple(Of Double, Double())
        Dim z2 As Tuple(Of Double, Double())

        Dim ex1 As Exception = Nothing
        Dim ex2 As Exception = Nothing

        Try
            z1 = GetX(input.InitValues, input.ScaleValues, matrizes, input.LowerBounts, input.UpperBounds, 0) ' Bleic
            cancel.ThrowIfCancellationRequested()
        Catch ex As Exception
            ex1 = ex
            ' An infinite objective makes this run lose every comparison below.
            z1 = Tuple.Create(Double.PositiveInfinity, Array.Empty(Of Double))
        End Try

        If useQuickQP Then
            Try
                z2 = GetX(input.InitValues, input.ScaleValues, matrizes, input.LowerBounts, input.UpperBounds, 1) ' QuickQP
                cancel.ThrowIfCancellationRequested()
            Catch ex As Exception
                ex2 = ex
                z2 = Tuple.Create(Double.PositiveInfinity, Array.Empty(Of Double))
            End Try
        Else
            z2 = Tuple.Create(Double.PositiveInfinity, Array.Empty(Of Double))
        End If

        ' Throws only when neither run produced a finite objective, and collects whichever
        ' exceptions were caught; when QuickQP is skipped, a BLEIC failure alone ends here.
        If Double.IsInfinity(z1.Item1) OrElse Double.IsNaN(z1.Item1) Then
            If Double.IsInfinity(z2.Item1) OrElse Double.IsNaN(z2.Item1) Then
                Dim exList As New List(Of Exception)
                If ex1 IsNot Nothing Then exList.Add(ex1)
                If ex2 IsNot Nothing Then exList.Add(ex2)

                Dim aggrEx = New AggregateException("Exceptions thrown by algorithms", exList)
                Throw New DRTCalculationException("Failed to solve the DRT with any algorithm", aggrEx)
            End If
        End If

        ' The lower objective wins, and ties go to QuickQP. For example, BLEIC at 2.5 and QuickQP
        ' at 2.4 returns the QuickQP solution, while a finite BLEIC value against a failed QuickQP
        ' returns BLEIC.
        If z1.Item1 < z2.Item1 Then
            Return z1.Item2
        End If

        Return z2.Item2
    End Function

    Protected MustOverride Function GetAlgLibInput(ByVal H As Matrix, ByVal c As Matrix, cancel As CancellationToken) As AlgLibSolverInput

    Protected MustOverride Function GetMatrixAssembly() As IMatrixAssembly

    ''' <summary>
    ''' Returns the list of all gamma-only values, i.e. only the gamma values for capacitance fitting etc.
    ''' </summary>
    Protected MustOverride Function GetGammaOnlyResultVector(ByVal resultVector() As Double) As IList(Of Double)

    ''' <summary>
    ''' epsilon = ShapeFactor × the basis function's fwhmCoeff ÷ the average of Statistics.Diffs
    ''' over ln(1/f) of the processed data; a smaller average step therefore gives a larger epsilon.
    ''' </summary>
    Private Function GetEpsilon(ByVal descFu As IBasisFunction) As Double
        Dim avgStepLog = Statistics.Diffs(_input.ProcessedData.Select(Function(f) Math.Log(1 / f.Frequency))).Average()
        Dim shapeCoeff = descFu.fwhmCoeff
        Return _settings.ShapeFactor * shapeCoeff / avgStepLog
    End Function

    ''' <summary>
    ''' Convenience overload; the index is the step number 0 to 5 used across the calculation
    ''' methods.
    ''' </summary>
    Private Sub OnProgressUpdate(ByVal description As String, ByVal index As Integer)
        OnProgressUpdate(New DRTProgressUpdateEventArgs(description, index))
    End Sub

    ''' <summary>
    ''' Overridable, so subclasses can intercept or extend progress reporting; the base version only
    ''' raises the event.
    ''' </summary>
    Protected Overridable Sub OnProgressUpdate(ByVal e As DRTProgressUpdateEventArgs)
        RaiseEvent ProgressUpdate(Me, e)
    End Sub

    ''' <summary>
    ''' Estimates an inductance from Im = 2πfL, using up to six of the highest-frequency points.
    ''' Only positive imaginary parts count, and fewer than two usable points give 1e-8. For
    ''' example, Im 0.628 Ω at 1 MHz gives L ≈ 1e-7 H.
    ''' </summary>
    Protected Shared Function GetApproximateL(ByVal data As ImpedanceValueReadOnlyCollection) As Double
        Dim count = data.Count
        Dim values As New List(Of Double)
        ' With ascending frequencies the highest ones are at the end, so i walks back from
        ' count−1; otherwise they are taken from the front.
        If data.Item(0).Frequency < data.Item(count - 1).Frequency Then
            For i = 1 To Math.Min(6, count)
                Dim d = data.Item(count - i)
                If d.Imaginary > 0 Then values.Add(d.Imaginary / (2 * Math.PI * d.Frequency))
            Next
        Else
            For i = 1 To Math.Min(6, count)
                Dim d = data.Item(i - 1)
                If d.Imaginary > 0 Then values.Add(d.Imaginary / (2 * Math.PI * d.Frequency))
            Next
        End If


        ' A single qualifying point is treated like none and returns the fallback.
        If values.Count <= 1 Then Return 0.00000001
        Return values.Average()
    End Function

    ''' <summary>
    ''' Estimates a capacitance from Im = -1/(2πfC), using the up to six lowest-frequency points.
    ''' Only points with negative imaginary part count. Fewer than two usable points give the
    ''' fallback 1e-8.
    ''' </summary>
    Protected Shared Function GetApproximateC(ByVal data As ImpedanceValueReadOnlyCollection) As Double
        Dim count = data.Count
        Dim values As New List(Of Double)
        For i = 1 To Math.Min(6, count)
            ' Picks the lowest frequencies: from the start when sorted ascending, from the end
            ' otherwise. For example, Im = −1.59 Ω at 1 Hz gives C = 1/(1.59·2π) ≈ 0.1 F.
            Dim d = data.Item(If(data.Item(0).Frequency < data.Item(count - 1).Frequency, i - 1, count - i))
            If d.Imaginary < 0 Then values.Add(-1 / (d.Imaginary * 2 * Math.PI * d.Frequency))
        Next

        ' As for inductance, a single qualifying point is treated like none and returns the
        ' fallback.
        If values.Count <= 1 Then Return 0.00000001
        Return values.Average()
    End Function
End Class
End Namespace
