' Computes a distribution of relaxation times from impedance data by regularised quadratic
' programming. Calculate picks the basis function, derives its width epsilon from the frequency
' spacing and assembles the A and M matrices. It combines them for complex, real or imaginary
' fitting and solves the bounded problem twice with ALGLIB, keeping the better solution. The
' solution holds inductance at index 0, capacitance at index 2 and basis coefficients from index 3
' on. These coefficients are mapped onto an extended frequency grid, with progress events raised
' at indices 0 to 5.
Imports System.Runtime.CompilerServices
Imports quasaNia.telnoVan.MatrixOperations
Imports Equin.ApplicationFramework
Imports quasaNia.telnoVan.Impedance.DRTv2.Discretization

Namespace telnoVan.Impedance.DRTv2
    Public Class DRTCalculatorOldC


        Private ReadOnly input As DRTInputData
        Private ReadOnly settings As DRTSettings

        Public Sub New(input As DRTInputData, settings As DRTSettings)

            Me.input = input
            Me.settings = settings

        End Sub

        ''' <summary>
        ''' Raised synchronously on the calling thread at the start of each stage.
        ''' </summary>
        Public Event ProgressUpdate As EventHandler(Of DRTProgressUpdateEventArgs)

        Public Function Calculate(cancel As System.Threading.CancellationToken) As DRTResult

            Dim DescFu As IBasisFunction
            ' Any basis function not listed here stops the calculation with a
            ' DRTCalculationException before any matrix is built.
            If settings.BasisFunction = DiscretizationFunction.Gaussian Then
                DescFu = New GaussianDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.C6Matern Then
                DescFu = New C6MaternDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.C4Matern Then
                DescFu = New C4MaternDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.C2Matern Then
                DescFu = New C2MaternDiscretization()
            ElseIf settings.BasisFunction = DiscretizationFunction.InverseQuadratic Then
                DescFu = New InverseQuadraticDiscretization()
            Else
                Throw New DRTCalculationException("Invalid discretization function selected.")
            End If

            Dim inputData = Me.input.ProcessedData
            Dim epsilon = Me.GetEpsilon(DescFu)

            Me.OnProgressUpdate("Assembling data...", 0)
            ' Two A matrices are built, one plain and one with the extended flag and the settings'
            ' inductance and capacitance options; the data type below decides which are used.
            Dim mA = MatrixAssemblyC.CreateMatrix_A(inputData, epsilon, DescFu, False, False, False, cancel)
            cancel.ThrowIfCancellationRequested()
            Me.OnProgressUpdate("Assembling data...", 1)
            Dim mA_extended = MatrixAssemblyC.CreateMatrix_A(inputData, epsilon, DescFu, True, settings.FitInductivity, settings.FitCapacitance, cancel)
            cancel.ThrowIfCancellationRequested()
            Me.OnProgressUpdate("Assembling data...", 2)
            Dim mM = MatrixAssemblyC.CreateMatrix_M(inputData, epsilon, settings.DerivativeType, DescFu, cancel)
            cancel.ThrowIfCancellationRequested()

            Me.OnProgressUpdate("Preparing solver...", 3)
            Dim mats As Tuple(Of Matrix, Matrix)
            ' Complex fitting uses both A matrices and real fitting only the plain one; every
            ' other data type takes the imaginary branch with the extended matrix. Item1 is the
            ' quadratic term and Item2 the linear term passed to the solver.
            If settings.DataType = DataType.Complex Then
                mats = MatrixAssemblyC.CombineComplex(mA, mA_extended, inputData, mM, settings.Lambda)
            ElseIf settings.DataType = DataType.Real Then
                mats = MatrixAssemblyC.CombineReal(mA, inputData, mM, settings.Lambda)
            Else
                mats = MatrixAssemblyC.CombineImag(mA_extended, inputData, mM, settings.Lambda)
            End If
            cancel.ThrowIfCancellationRequested()

            ' NaN means the element is not fitted, so SolveAlglib leaves its default start and
            ' scale.
            Dim ApproximateL = Double.NaN
            If settings.FitInductivity Then
                ApproximateL = GetApproximateL(inputData)
            End If

            Dim ApproximateC = Double.NaN
            If settings.FitCapacitance Then
                ApproximateC = GetApproximateC(inputData)
            End If
            cancel.ThrowIfCancellationRequested()

            Me.OnProgressUpdate("Solving DRT...", 4)
            Dim p = SolveAlglib(mats.Item1, mats.Item2, ApproximateL, ApproximateC, cancel)

            Me.OnProgressUpdate("Assembling results...", 5)
            cancel.ThrowIfCancellationRequested()
            'Calculate Value
            Dim Value = GetValue(p, mats.Item1, mats.Item2)
            Dim lambdaInfo = New LambdaDetails(LambdaOptimizerResult.NonOptimized(settings.Lambda))
            ' p(0) and p(2) are reported only when inductance or capacitance fitting is on;
            ' otherwise NaN is reported.
            Dim solverDetails = New DRTResultSolverDetails(Value, p(1), If(Me.settings.FitInductivity, p(0), Double.NaN), If(Me.settings.FitCapacitance, p(2), Double.NaN), lambdaInfo)

            ' The grid reaches past the measured range by ResultExtrapolationFactor at both ends;
            ' data from 0.1 Hz to 100 kHz with a factor of 10 are evaluated from 0.01 Hz to 1 MHz.
            Dim minFreq = Me.input.ProcessedData.Min(Function(d) d.Frequency) / Me.settings.ResultExtrapolationFactor
            Dim maxFreq = Me.input.ProcessedData.Max(Function(d) d.Frequency) * Me.settings.ResultExtrapolationFactor
            Dim resultLength = Me.settings.ResultLength

            ' Skipping the first three entries passes only the basis coefficients to the mapping.
            Dim DRTData = ArrayMapping.MapToGamma(telnoVan.Misc.modMisc.GetFreqs(minFreq, maxFreq, resultLength), inputData, p.Skip(3).ToList, epsilon, DescFu, cancel)

            Return New DRTResult(DRTData, solverDetails, Me.settings)

        End Function

        Protected Overridable Sub OnProgressUpdate(e As DRTProgressUpdateEventArgs)

            RaiseEvent ProgressUpdate(Me, e)

        End Sub

        Private Sub OnProgressUpdate(description As String, index As Integer)

            Me.OnProgressUpdate(New DRTProgressUpdateEventArgs(description, index))

        End Sub

        ''' <summary>
        ''' ShapeFactor times the basis function's fwhmCoeff is divided by the average step of
        ''' ln(1/f), as returned by Statistics.Diffs. ShapeFactor 1, fwhmCoeff 0.5 and an average
        ''' step of 0.25 give an epsilon of 2.
        ''' </summary>
        Private Function GetEpsilon(DescFu As IBasisFunction) As Double

            Dim AvgLogLnDiff = Statistics.Diffs(Me.input.ProcessedData.Select(Function(f) Math.Log(1 / f.Frequency))).Average()

            Dim fwhmCoeff = DescFu.fwhmCoeff

            Dim epsilon = Me.settings.ShapeFactor * fwhmCoeff / AvgLogLnDiff

            Return epsilon

        End Function

#Region "Alglib"

        ''' <summary>
        ''' Every variable starts at 1 with scale 1, bounded to [0, +infinity). Index 0 starts at
        ''' the approximate inductance, which is also its scale, or at 0 when none is given. Index 2
        ''' starts at and is scaled by the approximate capacitance when one is given. BLEIC and
        ''' QuickQP both run from this start; the lower objective wins, and on a tie the QuickQP
        ''' result is kept.
        ''' </summary>
        Private Function SolveAlglib(H As Matrix, c As Matrix, ApproximateL As Double, ApproximateC As Double, cancel As Threading.CancellationToken) As Double()

            Dim init(H.Rows - 1) As Double
            Dim scale(H.Rows - 1) As Double
            Dim lb(H.Rows - 1) As Double
            Dim ub(H.Rows - 1) As Double

            For i = 0 To init.Count - 1
                init(i) = 1.0
                scale(i) = 1.0
                lb(i) = 0.0
                ub(i) = Double.PositiveInfinity
            Next

            If Not Double.IsNaN(ApproximateL) Then
                init(0) = ApproximateL
                scale(0) = ApproximateL
            Else
                init(0) = 0.0
            End If

            If Not Double.IsNaN(ApproximateC) Then
                init(2) = ApproximateC
                scale(2) = ApproximateC
            End If

            Dim x0 = DRTCalculatorOldC.GetX(init, scale, H, c, lb, ub, 0)
            cancel.ThrowIfCancellationRequested()
            Dim x1 = DRTCalculatorOldC.GetX(init, scale, H, c, lb, ub, 1)
            cancel.ThrowIfCancellationRequested()

            Dim result As Double()
            If x0.Item1 < x1.Item1 Then
                result = x0.Item2
            Else
                result = x1.Item2
            End If

            Return result

        End Function

        ''' <summary>
        ''' Minimises 0.5 x'Hx + c x within the box bounds using ALGLIB minqp. Algo 0 selects BLEIC,
        ''' 1 selects QuickQP and any other value the dense Cholesky solver. The objective is
        ''' recomputed with GetValue so that results from different solvers can be compared.
        ''' </summary>
        Private Shared Function GetX(init() As Double, scale() As Double, H As Matrix, c As Matrix, lb() As Double, ub() As Double, algo As Integer) As Tuple(Of Double, Double())

            Dim mH = H.ToDoubleMatrix2
            ' The linear term is read from row 1 of c, so c is expected as a row matrix.
            Dim vC = c.MatrixRow(1)

            Dim x As Double()
            Dim rep As alglib.minqpreport = Nothing
            x = New Double() {}

            Dim state As alglib.minqpstate = Nothing
            alglib.minqpcreate(init.Count, state)
            alglib.minqpsetquadraticterm(state, mH)
            alglib.minqpsetlinearterm(state, vC)
            alglib.minqpsetstartingpoint(state, init)
            alglib.minqpsetbc(state, lb, ub)
            alglib.minqpsetscale(state, scale)
            If algo = 0 Then
                alglib.minqpsetalgobleic(state, 0.0, 0.0, 0.0, 0)
            ElseIf algo = 1 Then
                alglib.minqpsetalgoquickqp(state, 0.0, 0.0, 0.0, 0, True)
            Else
                alglib.minqpsetalgocholesky(state)
            End If
            alglib.minqpoptimize(state)
            alglib.minqpresults(state, x, rep)

            Return Tuple.Create(GetValue(x, H, c), x)

        End Function

        ''' <summary>
        ''' Returns the scalar 0.5 p'Hp + c p, where c must be 1 x n for the product with the n x 1
        ''' column to be 1 x 1. With H = [2], c = [-4] and p = [1], the value is 0.5*2 - 4 = -3.
        ''' </summary>
        Private Shared Function GetValue(p As Double(), mH As Matrix, mc As Matrix) As Double
            Dim vP = New Matrix(p.Count, 1)
            vP.MatrixColumn(1) = p

            Return (0.5 * vP.Transpose * mH * vP + mc * vP)(1, 1)
        End Function

        ''' <summary>
        ''' Inductive reactance is omega L, so each point gives L = Im / (2 pi f); 6.283 ohm at 1
        ''' kHz gives 1e-3 H. Up to six points from the high-frequency end count, whichever way the
        ''' data are sorted, and only those with a positive imaginary part. data(0) is read, so at
        ''' least one point is required.
        ''' </summary>
        Private Shared Function GetApproximateL(data As ImpedanceValueReadOnlyCollection) As Double

            Dim n = data.Count
            Dim API As New List(Of Double)

            'Check if the data is given from high to low frequencies or the other way around
            If data(0).Frequency < data(n - 1).Frequency Then

                'from low to high:
                For i = 1 To Math.Min(6, n)

                    Dim currentIdx = n - i
                    If data(currentIdx).Imaginary > 0 Then
                        API.Add(data(currentIdx).Imaginary / (2 * Math.PI * data(currentIdx).Frequency))
                    End If

                Next

            Else

                'From high to low
                For i = 1 To Math.Min(6, n)

                    Dim currentIdx = i - 1
                    If data(currentIdx).Imaginary > 0 Then
                        API.Add(data(currentIdx).Imaginary / (2 * Math.PI * data(currentIdx).Frequency))
                    End If

                Next

            End If

            'Should not happen but would result in NaN
            If API.Count <= 1 Then Return 0.00000001

            Return API.Average

        End Function

        ''' <summary>
        ''' Capacitive reactance is -1/(omega*C), so C = -1/(Im*2*pi*f); -159.15 ohm at 1 Hz gives
        ''' about 1e-3 F. Only up to six lowest-frequency points with a negative imaginary part
        ''' count, and a single qualifying point still falls back to 1e-8.
        ''' </summary>
        Private Shared Function GetApproximateC(data As ImpedanceValueReadOnlyCollection) As Double

            Dim n = data.Count
            Dim CPI As New List(Of Double)

            ' Only points with a negative imaginary part are added, taken from the low-frequency
            ' end of the data.
            For i = 1 To Math.Min(6, n)

                ' For ascending data i - 1 walks forward from the start, and otherwise n - i walks
                ' back from the end; both begin at the lowest frequency.
                Dim currentIdx = If(data(0).Frequency < data(n - 1).Frequency, i - 1, n - i)
                If data(currentIdx).Imaginary < 0 Then
                    CPI.Add(-1.0 / (data(currentIdx).Imaginary * 2.0 * Math.PI * data(currentIdx).Frequency))
                End If

            Next

            'Should not happen but would result in NaN
            If CPI.Count <= 1 Then Return 0.00000001

            Return CPI.Average

        End Function

#End Region

    End Class

End Namespace
