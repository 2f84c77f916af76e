' Computes a distribution of relaxation times from processed impedance data by turning it into a
' bounded quadratic program and solving it with ALGLIB. Calculate drives the whole pipeline. It
' picks a basis function from the settings and derives the shape parameter eps from the mean
' log-frequency spacing. It then assembles the data and regularization matrices, combines them by
' data type, optionally estimates a starting inductance, solves, and maps the coefficients onto an
' extrapolated frequency grid. Progress is raised at six fixed stages, and the token is checked
' between stages. The only state is the input and settings, both fixed at construction.
Imports System.Numerics
Imports System.Threading
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Misc

Namespace telnoVan.Impedance.DRTv2
    Public Class DRTCalculatorOld

        ''' <summary>
        ''' Set once in the constructor; every calculation reads the same processed data and
        ''' settings.
        ''' </summary>
        Private ReadOnly input As DRTInputData
        Private ReadOnly settings As DRTSettings

        Public Sub New(input As DRTInputData, settings As DRTSettings)
            Me.input = input
            Me.settings = settings
        End Sub

        ''' <summary>
        ''' Raised with stage indices 0 to 5, in that order, during Calculate.
        ''' </summary>
        Public Event ProgressUpdate As EventHandler(Of DRTProgressUpdateEventArgs)

        Public Function Calculate(cancel As CancellationToken) As DRTResult

            Dim discrFnc As IBasisFunction
            ' Any basis-function value not matched below fails before any matrix work starts.
            If settings.BasisFunction = DiscretizationFunction.Gaussian Then
                discrFnc = New GaussianDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.C6Matern Then
                discrFnc = New C6MaternDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.C4Matern Then
                discrFnc = New C4MaternDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.C2Matern Then
                discrFnc = New C2MaternDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.InverseQuadratic Then
                discrFnc = New InverseQuadraticDiscretization()
            Else
                Throw New DRTCalculationException("Invalid discretization function selected.")
            End If

            Dim data = input.ProcessedData

            Dim eps = GetEpsilon(discrFnc)
            Dim mA_Complex As Matrix
            Dim mA_Real As Matrix
            Dim mM As Matrix
            Try
                'Create A matrix
                OnProgressUpdate("Assembling data...", 0)
                ' The two A matrices differ only in the last two flags: this one passes False for
                ' both, while the next passes True and the FitInductivity setting.
                mA_Complex = MatrixAssembly.CreateMatrix_A(data, eps, discrFnc, False, False, cancel)
                cancel.ThrowIfCancellationRequested()

                'Create A imag matrix
                OnProgressUpdate("Assembling data...", 1)
                mA_Real = MatrixAssembly.CreateMatrix_A(data, eps, discrFnc, True, settings.FitInductivity, cancel)
                cancel.ThrowIfCancellationRequested()

                OnProgressUpdate("Assembling data...", 2)
                mM = MatrixAssembly.CreateMatrix_M(data, eps, settings.DerivativeType, discrFnc, cancel)
                cancel.ThrowIfCancellationRequested()
            Catch ex As alglib.alglibexception
                ' ALGLIB failures are rewrapped; cancellation exceptions pass through unchanged.
                Throw New InvalidOperationException("Failed to assemble data matrizes", ex)
            End Try

            OnProgressUpdate("Preparing solver...", 3)
            Dim AMatrices As Tuple(Of Matrix, Matrix)
            Try
                ' Complex data uses both A matrices, Real only the first, and any other data type
                ' only the second. Each combination also folds in M weighted by the fixed Lambda
                ' from the settings.
                If settings.DataType = DataType.Complex Then
                    AMatrices = MatrixAssembly.CombineComplex(mA_Complex, mA_Real, data, mM, settings.Lambda, cancel)
                ElseIf settings.DataType = DataType.Real Then
                    AMatrices = MatrixAssembly.CombineReal(mA_Complex, data, mM, settings.Lambda, cancel)
                Else
                    AMatrices = MatrixAssembly.CombineImag(mA_Real, data, mM, settings.Lambda, cancel)
                End If
            Catch ex As alglib.alglibexception
                Throw New InvalidOperationException("Failed to combine solver input matrizes", ex)
            End Try
            cancel.ThrowIfCancellationRequested()

            'calculate approximate L
            Dim approximateL As Double = Double.NaN
            If settings.FitInductivity Then
                approximateL = GetApproximateL(data)
            End If
            cancel.ThrowIfCancellationRequested()

            OnProgressUpdate("Solving DRT...", 4)
            Dim prmAlglib As Double()
            Try
                prmAlglib = SolveAlglib(AMatrices.Item1, AMatrices.Item2, approximateL, cancel)
            Catch ex As alglib.alglibexception
                Throw New InvalidOperationException("Failed to solve the DRT", ex)
            End Try

            OnProgressUpdate("Assembling results...", 5)
            cancel.ThrowIfCancellationRequested()

            Dim val = GetValue(prmAlglib, AMatrices.Item1, AMatrices.Item2)
            ' Lambda is taken as given, so the details record it as not optimized.
            Dim lambdaSet = New LambdaDetails(LambdaOptimizerResult.NonOptimized((settings.Lambda)))
            ' Parameters 0 and 1 are reported separately; the inductance slot is NaN unless
            ' inductivity fitting is on.
            Dim detSet As New DRTResultSolverDetails(val, prmAlglib(1), If(settings.FitInductivity, prmAlglib(0), Double.NaN), Double.NaN, lambdaSet)

            Dim minF = input.ProcessedData.Min(Function(d) d.Frequency) / settings.ResultExtrapolationFactor
            Dim maxF = input.ProcessedData.Max(Function(d) d.Frequency) * settings.ResultExtrapolationFactor
            Dim resultLen = settings.ResultLength
            If settings.AutoDetermineResultLength Then
                Dim logMinF = Math.Log10(minF)
                ' Uses 125 points per decade, clamped to 10..5000. For example, data from 0.1 Hz
                ' to 1e5 Hz with factor 10 gives 0.01 to 1e6 Hz, which is 8 decades and 1000
                ' points.
                resultLen = Math.Min(Math.Max(CInt(Math.Abs((Math.Log10(maxF) - logMinF) * 125)), 10), 5000)
            End If
            Dim lambdaFreqs = modMisc.GetFreqs(minF, maxF, resultLen)
            ' The first two solver parameters are skipped; the rest are the basis-function
            ' coefficients.
            Dim gamma = ArrayMapping.MapToGamma(lambdaFreqs, data, prmAlglib.Skip(2).ToList, eps, discrFnc, cancel)
            Return New DRTResult(gamma, detSet, settings)
        End Function


        ''' <summary>
        ''' Overridable so a derived class can observe or replace progress reporting.
        ''' </summary>
        Protected Overridable Sub OnProgressUpdate(e As DRTProgressUpdateEventArgs)
            RaiseEvent ProgressUpdate(Me, e)
        End Sub

        Private Sub OnProgressUpdate(description As String, index As Integer)
            OnProgressUpdate(New DRTProgressUpdateEventArgs(description, index))
        End Sub

        ''' <summary>
        ''' eps scales with ShapeFactor and the basis function's coefficient, and inversely with the
        ''' mean step of ln(1/f) between consecutive points. For 10 points per decade in descending
        ''' order, dx is ln(10)/10, about 0.230. The sign of dx follows the order of the
        ''' frequencies.
        ''' </summary>
        Private Function GetEpsilon(DescFu As IBasisFunction) As Double
            Dim dataSet = Me.input.ProcessedData
            Dim dx = Statistics.Diffs(dataSet.Select(Function(f) Math.Log(1.0 / f.Frequency))).Average
            Dim fwhmCoeff = DescFu.fwhmCoeff
            Return settings.ShapeFactor * fwhmCoeff / dx
        End Function


        Private Function SolveAlglib(H As Matrix, c As Matrix, ApproximateL As Double, cancel As CancellationToken) As Double()
            ' All arrays have one entry per row of H, i.e. one per unknown.
            Dim bndl(H.Rows - 1) As Double
            Dim bndu(H.Rows - 1) As Double
            Dim init(H.Rows - 1) As Double
            Dim scale(H.Rows - 1) As Double

            For i = 0 To bndl.Count - 1
                bndl(i) = 1.0
                bndu(i) = 0.0
                init(i) = Double.PositiveInfinity
                scale(i) = 1.0
            Next
            If Not Double.IsNaN(ApproximateL) Then
                bndl(0) = ApproximateL
                scale(0) = ApproximateL
            Else
                bndl(0) = 0.0
            End If

            ' GetX takes bndl as the starting point, bndu as the lower bound and init as the upper
            ' bound. So every unknown starts at 1.0 (the first at the inductance estimate or 0),
            ' is bounded below by 0, and has no upper bound.
            Dim x0 = GetX(bndl, scale, H, c, bndu, init, 0)
            cancel.ThrowIfCancellationRequested()
            Dim x1 = GetX(bndl, scale, H, c, bndu, init, 1)
            cancel.ThrowIfCancellationRequested()
            Dim solution As Double()
            ' Runs BLEIC and QuickQP on the same problem and keeps the lower objective; on a tie
            ' the QuickQP result wins.
            If x0.Item1 < x1.Item1 Then
                solution = x0.Item2
            Else
                solution = x1.Item2
            End If
            Return solution
        End Function

        Private Shared Function GetX(init As Double(), scale As Double(), H As Matrix, c As Matrix, lb As Double(), ub As Double(), algo As Integer) As Tuple(Of Double, Double())
            Dim H2 = H.ToDoubleMatrix2
            Dim X(-1) As Double
            Dim state As alglib.minqpstate = Nothing
            Dim rep As alglib.minqpreport = Nothing

            alglib.minqpcreate(init.Count, state)
            alglib.minqpsetquadraticterm(state, H2)
            ' c is stored as a row matrix, so its first row is the linear term.
            alglib.minqpsetlinearterm(state, c.MatrixRow(1))
            alglib.minqpsetstartingpoint(state, init)
            alglib.minqpsetbc(state, lb, ub)
            alglib.minqpsetscale(state, scale)

            If algo = 0 Then
                alglib.minqpsetalgobleic(state, 0, 0, 0, 0)
            ElseIf algo = 1 Then
                ' Any algo value other than 0 or 1 falls through to the Cholesky solver.
                alglib.minqpsetalgoquickqp(state, 0, 0, 0, 0, True)
            Else
                alglib.minqpsetalgocholesky(state)
            End If

            alglib.minqpoptimize(state)
            alglib.minqpresults(state, X, rep)

            ' Returns the objective value at the solution alongside the solution itself, so
            ' callers can compare solvers.
            Return Tuple.Create(GetValue(X, H, c), X)
        End Function

        ''' <summary>
        ''' Evaluates 0.5·pᵀHp + c·p by putting p into a one-column matrix. The 1-by-1 product is
        ''' read at (1, 1) because Matrix indexing is 1-based here.
        ''' </summary>
        Private Shared Function GetValue(p As Double(), mH As Matrix, mc As Matrix) As Double
            Dim px = New Matrix(p.Count, 1)
            px.MatrixColumn(1) = p

            Return ((0.5 * px.Transpose * mH * px + mc * px))(1, 1)
        End Function

        Private Shared Function GetApproximateL(data As ImpedanceValueReadOnlyCollection) As Double

            Dim dataCount = data.Count

            'check direction is ascending or descending
            Dim ImaginaryInductance As New List(Of Double)()
            ' Uses the highest frequencies: the last points when frequency rises along the data,
            ' otherwise the first.
            If data(0).Frequency < data(dataCount - 1).Frequency Then
                ' Looks at up to six points; only those with a positive imaginary part count. Each
                ' gives L = Im/(2πf), e.g. Im 0.0628 at 1e6 Hz gives about 1e-8.
                For counter1 = 1 To Math.Min(6, dataCount)
                    If data(dataCount - counter1).Imaginary > 0 Then
                        ImaginaryInductance.Add(data(dataCount - counter1).Imaginary / (2 * Math.PI * data(dataCount - counter1).Frequency))
                    End If
                Next
            Else
                For counter1 = 1 To Math.Min(6, dataCount)
                    If data(counter1 - 1).Imaginary > 0 Then
                        ImaginaryInductance.Add(data(counter1 - 1).Imaginary / (2 * Math.PI * data(counter1 - 1).Frequency))
                    End If
                Next
            End If

            ' With fewer than two usable points, a fixed 1e-8 is returned instead of an average.
            If ImaginaryInductance.Count <= 1 Then
                Return 1.0 * 10 ^ -8
            Else
                Return ImaginaryInductance.Average
            End If
        End Function

    End Class

End Namespace
