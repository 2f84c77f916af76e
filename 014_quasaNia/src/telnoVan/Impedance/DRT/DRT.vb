Imports quasaNia.telnoVan.Impedance.DRT.Discretization
Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Misc
Imports quasaNia.MergeSort

Namespace telnoVan.Impedance.DRT
    ''' <summary>
    ''' Solves the DRT for given data. 
    ''' Usage: Construct with data. Set solver options. Call CalculateDRT().
    ''' </summary>
    Public Class DRT
        Public Sub New(Data As Double()(), nInterpolate As Integer)
            Me.New(Data, nInterpolate, enPolarizationRemovalMode.DoNothing)
        End Sub
        Public Sub New(Data As Double()(), nInterpolate As Integer, SubtractPolarization As enPolarizationRemovalMode)
            If SubtractPolarization <> enPolarizationRemovalMode.DoNothing Then
                ' Polarization is removed before interpolation and sorting. Trimming happens only
                ' for SubtractAndTrim.
                Data = Tools.SubtractPolarization(Data, 5, SubtractPolarization = enPolarizationRemovalMode.SubtractAndTrim)
            End If
            ' Zero or negative nInterpolate disables interpolation. Interpolation is also skipped
            ' when the point count already matches.
            If nInterpolate <= 0 OrElse nInterpolate = Data(0).Count Then
                Me.Data = Data
            Else
                Try
                    Me.Data = Tools.GetInterpolatedData(Data, nInterpolate)
                Catch ex As alglib.alglibexception
                    Me.Data = Data
                End Try
            End If
            ' The data is sorted here. DRTResult sorts its own copy in the opposite direction.
            SortAofAofDoubleDown(Me.Data)
            Me.DataType = enDataType.Complex
            Me.DerivativeOrder = enDerivative.FirstOrder
            Me.DiscretizationType = enDiscretizationType.Gaussian
            Me.Lambda = 0.001
            Me.ShapeCoefficient = 0.5
            Me.AutoFreqExpandFactor = 1
            ' Nothing marks that no calculation has been run yet.
            Me._UsedSolver = Nothing
            Me._Success = Nothing
        End Sub

        ''' <summary>
        ''' Creates a DRT for the data with the given options, calculates it and returns the result.
        ''' </summary>
        ''' <param name="data"></param>
        ''' <param name="DisFunct"></param>
        ''' <param name="StatusEventHandler"></param>
        ''' <param name="DoInterpolate"></param>
        ''' <param name="nInterpolate"></param>
        ''' <param name="ExpandFactor"></param>
        ''' <param name="UseInductivity"></param>
        ''' <param name="DerivativeOrder"></param>
        ''' <param name="DataToUse"></param>
        ''' <param name="Lambda"></param>
        ''' <param name="ShapeCoefficient"></param>
        ''' <param name="UseAutoDatapoints"></param>
        ''' <param name="nOutputPoints"></param>
        ''' <param name="SubtractPolarization"></param>
        ''' <returns></returns>
        Public Shared Function DoGetDRT(data As Double()(), DisFunct As enDiscretizationType, StatusEventHandler As StatusUpdateEventHandler, DoInterpolate As Boolean, nInterpolate As Integer,
           ExpandFactor As Double, UseInductivity As Boolean, DerivativeOrder As enDerivative, DataToUse As enDataType, Lambda As Double, ShapeCoefficient As Double,
           UseAutoDatapoints As Boolean, nOutputPoints As Integer, SubtractPolarization As enPolarizationRemovalMode) As DRTResult

            Dim interp As Integer = 20
            If DoInterpolate Then
                interp = nInterpolate
            Else
                ' A negative count makes the constructor skip interpolation.
                interp = -1
            End If

            Dim _DRT As New DRT(data, interp, SubtractPolarization)
            AddHandler _DRT.StatusUpdate, StatusEventHandler
            _DRT.AutoFreqExpandFactor = ExpandFactor
            _DRT.UseInductive = UseInductivity
            _DRT.DerivativeOrder = DerivativeOrder
            _DRT.Lambda = Lambda
            _DRT.ShapeCoefficient = ShapeCoefficient
            _DRT.DataType = DataToUse
            _DRT.DiscretizationType = DisFunct

            If UseAutoDatapoints Then
                ' The automatic point count is 125 points per decade of the expanded range.
                _DRT.CalculateDRT()
            Else
                _DRT.CalculateDRT(nOutputPoints)
            End If

            RemoveHandler _DRT.StatusUpdate, StatusEventHandler

            Dim DRTResults As New DRTResult(_DRT)
            Return DRTResults
        End Function

        Public Class DRTResult
            Sub New()

            End Sub
            Public Sub New(DRT As DRT)
                ' A run that never completed, where Success is Nothing, is reported as False.
                Me.Success = If(DRT.Success, False)
                ' This is Nothing if the calculation failed before results were assigned.
                Me.DRTData = DRT.ResultDRT_SmoothFreqs

                ' The three rows are copied element by element, so sorting the copy cannot reorder
                ' DRT.Data.
                Me.UsedData = New Double(2)() {}
                For i As Integer = 0 To 2
                    Me.UsedData(i) = New Double(DRT.Data(i).Length - 1) {}
                    For j As Integer = 0 To DRT.Data(i).Length - 1
                        Me.UsedData(i)(j) = DRT.Data(i)(j)
                    Next
                Next
                Dim n As Double()() = Me.UsedData
                SortAofAofDoubleUp(n)
                Me.UsedData = n

                Me.DisFunct = DRT.DiscretizationType
                Me.UseInductivity = DRT.UseInductive
                Me.DerivativeOrder = DRT.DerivativeOrder
                Me.DataToUse = DRT.DataType
                Me.Lambda = DRT.Lambda
                Me.ShapeCoefficient = DRT.ShapeCoefficient
                ' R comes from p(1), and L from p(0) or NaN.
                Me.Resistance = DRT.Result_R
                Me.Inductivity = DRT.Result_L
                Me.Optim_Minimum = DRT.Result_Minimum
            End Sub

            Public Property Success As Boolean
            Public Property DRTData As Double()()
            Public Property UsedData As Double()()
            Public Property DisFunct As DRT.enDiscretizationType
            Public Property UseInductivity As Boolean
            Public Property DerivativeOrder As DRT.enDerivative
            Public Property DataToUse As DRT.enDataType
            Public Property Lambda As Double
            Public Property ShapeCoefficient As Double
            Public Property Resistance As Double
            Public Property Inductivity As Double
            Public Property Optim_Minimum As Double
        End Class

#Region "Enum"
        ''' <summary>
        ''' Specifies which kind of data to use when solving.
        ''' </summary>
        Public Enum enDataType
            Complex
            Real
            Imaginary
        End Enum

        ''' <summary>
        ''' 1’st order derivative results to smaller gamma-variations and provides a better insight of overlapping phenomena while 2’nd order derivate zooms on the important intervals.
        ''' </summary>
        Public Enum enDerivative
            FirstOrder
            SecondOrder
        End Enum

        ''' <summary>
        ''' Selects the kind of discretization model.
        ''' </summary>
        Public Enum enDiscretizationType
            Gaussian
            C2Matern
            C4Matern
            C6Matern
            InverseQuadratic
        End Enum

        Public Enum enPolarizationRemovalMode
            ''' <summary>
            ''' Leaves the impedance data unmodified.
            ''' </summary>
            DoNothing
            ''' <summary>
            ''' Subtracts the DC-polarization from the impedance data before calculating the DRT.
            ''' </summary>
            Subtract
            ''' <summary>
            ''' Subtracts the DC-polarization from the impedance-data and removes points at low frequencies.
            ''' </summary>
            SubtractAndTrim
        End Enum
#End Region

#Region "Properties"
#Region "Input data"
        ''' <summary>
        ''' Names must match GetDisplayname exactly. Any other string, including "Inv. Quadratic",
        ''' maps to InverseQuadratic.
        ''' </summary>
        Public Shared Function FromDisplayname(Name As String) As enDiscretizationType
            Select Case Name
                Case "Gaussian"
                    Return enDiscretizationType.Gaussian
                Case "Matérn C²"
                    Return enDiscretizationType.C2Matern
                Case "Matérn C⁴"
                    Return enDiscretizationType.C4Matern
                Case "Matérn C⁶"
                    Return enDiscretizationType.C6Matern
                Case Else
                    Return enDiscretizationType.InverseQuadratic
            End Select
        End Function
        Public Shared Function GetDisplayname(disc As enDiscretizationType) As String
            Select Case disc
                Case enDiscretizationType.Gaussian
                    Return "Gaussian"
                Case enDiscretizationType.C2Matern
                    Return "Matérn C²"
                Case enDiscretizationType.C4Matern
                    Return "Matérn C⁴"
                Case enDiscretizationType.C6Matern
                    Return "Matérn C⁶"
                Case Else
                    Return "Inv. Quadratic"
            End Select
        End Function

        ''' <summary>
        ''' Specifies which kind of data to use when solving.
        ''' </summary>
        ''' <returns></returns>
        Public Property DataType As enDataType
        ''' <summary>
        ''' Selects the kind of discretization model.
        ''' </summary>
        ''' <returns></returns>
        Public Property DiscretizationType As enDiscretizationType
        ''' <summary>
        ''' 1’st order derivative results to smaller gamma-variations and provides a better insight of overlapping phenomena while 2’nd order derivate zooms on the important intervals.
        ''' </summary>
        ''' <returns></returns>
        Public Property DerivativeOrder As enDerivative
        Public Property UseInductive As Boolean
        Public Property Lambda As Double

        ''' <summary>
        ''' This parameter defines how many times a specific region and its neighbor regions are represented in the discretization model.
        ''' </summary>
        ''' <returns></returns>
        Public Property ShapeCoefficient As Double

        ''' <summary>
        ''' Specifies how many additinal datapoints will be calculated at min and max frequency. From minf to maxf/ExpandFactor maxf to maxf*ExpandFactor.
        ''' </summary>
        ''' <returns></returns>
        Public Property AutoFreqExpandFactor As Double

        Public Const DefaultPolarizationDeterminationPoints As Integer = 5

        Private ReadOnly Property Freqs As Double()
            Get
                ' Row 0 is frequency in Hz, as the inductance estimate divides by 2πf.
                Return Data(0)
            End Get
        End Property
        Private ReadOnly Property Zre As Double()
            Get
                Return Data(1)
            End Get
        End Property
        Private ReadOnly Property Zim As Double()
            Get
                Return Data(2)
            End Get
        End Property

        Private Data As Double()()
#End Region

#Region "Results"
        Public ReadOnly Property UsedSolver As String
            Get
                Return _UsedSolver
            End Get
        End Property
        Private _UsedSolver As String

        Public ReadOnly Property Success As Boolean?
            Get
                Return _Success
            End Get
        End Property
        Private _Success As Boolean?

        Public ResultDRT_InputFreqs As Double()()
        Public ResultDRT_SmoothFreqs As Double()()

        ''' <summary>
        ''' The final value for R.
        ''' </summary>
        ''' <returns></returns>
        Public Result_R As Double
        ''' <summary>
        ''' The final value for L.
        ''' </summary>
        ''' <returns></returns>
        Public Result_L As Double
        ''' <summary>
        ''' The final value of the minimized equation just as obtained from the solver. This value is proportional to the -Z²-(the distance between the data-set and the DRT-result).
        ''' </summary>
        ''' <returns></returns>
        Public Result_Minimum As Double
#End Region
#End Region

#Region "Events"
        Public Event StatusUpdate(sender As Object, e As StatusUpdateEventArgs)
        Public Class StatusUpdateEventArgs
            Inherits EventArgs
            Public LastStep As String
            Public StepIndex As Integer
            Public nSteps As Integer
            Public Sub New(Description As String, index As Integer)
                Me.LastStep = Description
                Me.StepIndex = index
                ' Steps are raised with indices 0 through 6, so StepIndex equal to nSteps marks
                ' completion.
                nSteps = 6
            End Sub
        End Class
#End Region

#Region "Calculation"
        Private Function CheckData() As Boolean
            If Data Is Nothing Then
                Return False
            End If
            ' Exactly three rows are required: frequency, real part and imaginary part.
            If Data.Count <> 3 Then
                Return False
            End If
            If Data(0).Length <> Data(1).Length OrElse Data(0).Length <> Data(2).Length Then
                Return False
            End If
            ' At least three distinct frequencies are required. Duplicates count once.
            If Data(0).Distinct.Count < 3 Then
                Return False
            End If
            Return True
        End Function

        ''' <summary>
        ''' Calculates the DRT. data are the measured impedance with the columns omega,real,imag with real, imag >0. Successat will be set on completion.
        ''' </summary>
        Public Sub CalculateDRT()
            Dim NMS As Integer = Freqs.Count * 8

            ' MaxLogf is the decade span after subtracting MinLogf, not an upper log bound.
            Dim MinLogf As Double = Math.Log10(Freqs.Min / AutoFreqExpandFactor)
            Dim MaxLogf As Double = Math.Log10(Freqs.Max * AutoFreqExpandFactor) - MinLogf
            ' 125 output points per decade of the expanded range. For 0.1 Hz to 100 kHz with
            ' factor 1, the span is 6 decades, giving 750 points. A factor of 10 widens it to 8
            ' decades and 1000 points. The factor must be positive.
            CalculateDRT(Freqs.Min / AutoFreqExpandFactor, Freqs.Max * AutoFreqExpandFactor, CInt(MaxLogf * 125))
        End Sub

        ''' <summary>
        ''' Calculates the DRT. data are the measured impedance with the columns omega,real,imag with real, imag >0. Output will be written to ResultDRT_SmoothFreqs, calculation will be performed after input freqs x array.
        ''' Successat will be set on completion.
        ''' </summary>
        Public Sub CalculateDRT(nOutputFreqs As Integer)
            CalculateDRT(Freqs.Min / AutoFreqExpandFactor, Freqs.Max * AutoFreqExpandFactor, nOutputFreqs)
        End Sub

        ''' <summary>
        ''' Calculates the DRT. data are the measured impedance with the columns omega,real,imag with real, imag >0. Output will be written to ResultDRT_SmoothFreqs.
        ''' 
        ''' </summary>
        ''' <param name="MinOutputFreq"></param>
        ''' <param name="MaxOutputFreq"></param>
        ''' <param name="nOutputFreqs"></param>
        Public Sub CalculateDRT(MinOutputFreq As Double, MaxOutputFreq As Double, nOutputFreqs As Integer)
            ' Invalid data sets Success to False without touching the result fields.
            If Not CheckData() Then
                _Success = False
                Exit Sub
            End If
            Try
                DoCalculateDRT(MinOutputFreq, MaxOutputFreq, nOutputFreqs)

                _Success = True
            Catch ex As Exception
                _Success = False
            End Try
        End Sub

        Private Sub DoCalculateDRT(MinOutputFreq As Double, MaxOutputFreq As Double, nOutputFreqs As Integer)
            'Gets the selected discretization function
            Dim DescrFu As IBasisFunction
            Select Case DiscretizationType
                Case enDiscretizationType.Gaussian
                    DescrFu = New GaussianDiscretization
                Case enDiscretizationType.C6Matern
                    DescrFu = New C6MaternDiscretization
                Case enDiscretizationType.C4Matern
                    DescrFu = New C4MaternDiscretization
                Case enDiscretizationType.C2Matern
                    DescrFu = New C2MaternDiscretization
                Case enDiscretizationType.InverseQuadratic
                    DescrFu = New InverseQuadraticDiscretization
                Case Else
                    ' Unknown discretization types fall back to Gaussian.
                    DescrFu = New GaussianDiscretization
            End Select

            'Calculates epsilon
            Dim epsilon As Double = GetEpsilon(DescrFu)

            'Calculates the matricies
            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("Assembling data...", 0))
            Dim Re_Kx As Matrix = MatrixAssembly.CreateMatrix_A(Freqs, epsilon, DescrFu, False, False)
            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("Assembling data...", 1))
            ' Only the imaginary kernel receives the inductance flag.
            Dim Im_Kx As Matrix = MatrixAssembly.CreateMatrix_A(Freqs, epsilon, DescrFu, True, UseInductive)
            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("Assembling data...", 2))
            Dim Mx As Matrix = MatrixAssembly.CreateMatrix_M(Freqs, epsilon, DerivativeOrder, DescrFu)
            ' The imaginary data is negated once here and used as -Zim in both the complex and the
            ' imaginary-only fit.
            Dim Zim_ As Double() = Zim.Select(Function(v As Double) -v).ToArray

            'Solving
            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("Preparing solver...", 3))
            Dim Hc As Tuple(Of Matrix, Matrix)
            If DataType = enDataType.Complex Then
                ' Item1 is the quadratic matrix H and Item2 the linear term c, with Lambda
                ' weighting the derivative matrix Mx.
                Hc = MatrixAssembly.CombineComplex(Re_Kx, Im_Kx, Zre, Zim_, Mx, Lambda)
            ElseIf DataType = enDataType.Real Then
                Hc = MatrixAssembly.CombineReal(Re_Kx, Zre, Mx, Lambda)
            Else
                ' Imaginary-only mode fits Im_Kx against -Zim.
                Hc = MatrixAssembly.CombineReal(Im_Kx, Zim_, Mx, Lambda)
            End If
            Dim L As Double = Double.NaN
            If UseInductive Then
                Dim indductance As New List(Of Double)
                ' This handles frequency rows in either order. When frequencies ascend, the last
                ' six points are the highest frequencies; otherwise they are the first six.
                If Data(0)(0) < Data(0).Last Then
                    ' Min guards data sets with fewer than six points.
                    For i As Integer = 1 To Math.Min(6, Data(0).Count)
                        Dim index As Integer = Data(2).Count - i
                        ' Only points with positive imaginary part count. L = Zim/(2πf), so Zim =
                        ' 0.0628 Ω at 10 kHz gives 0.0628/62832 ≈ 1.0e-6 H.
                        If Data(2)(index) > 0 Then
                            indductance.Add(Data(2)(index) / (2 * Math.PI * Data(0)(index)))
                        End If
                    Next
                Else
                    For i As Integer = 1 To Math.Min(6, Data(0).Count)
                        Dim index As Integer = i - 1
                        If Data(2)(index) > 0 Then
                            indductance.Add(Data(2)(index) / (2 * Math.PI * Data(0)(index)))
                        End If
                    Next
                End If
                ' With fewer than two usable points, a small nonzero value is used instead,
                ' because init(0) and scale(0) are both set from it.
                If indductance.Count <= 1 Then
                    L = 0.00000001
                Else
                    L = indductance.Average
                End If
            End If

            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("Solving DRT...", 4))
            ' The solution vector holds p(0) as the inductance, p(1) as the resistance and p(2)
            ' onward as one basis weight per input frequency. MapToGamma below relies on that
            ' layout through Skip(2).
            Dim p As Double() = SolveAlglib(Hc.Item1, Hc.Item2, L)

            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("Assembling results...", 5))
            Dim MinVal As Double = GetValue(p, Hc.Item1, Hc.Item2)

            Result_Minimum = MinVal
            Result_L = p(0)
            Result_R = p(1)
            ' p(0) is still solved, starting at 0, but it is reported as NaN when inductance is
            ' not used.
            If Not UseInductive Then
                Result_L = Double.NaN
            End If

            'Calculates the DRT at the output frequencies
            Dim fx As List(Of Double) = GetFreqs(MinOutputFreq, MaxOutputFreq, nOutputFreqs)
            ' fx is sorted ascending, so the time-constant row 1/f below runs descending.
            fx.Sort()
            Dim gammax As List(Of Double) = ArrayMapping.MapToGamma(fx, Freqs.ToList, p.Skip(2).ToList, epsilon, DescrFu)
            ' Row 0 holds time constants 1/f, and row 1 holds gamma at those points.
            ResultDRT_SmoothFreqs = {fx.Select(Function(f As Double) 1 / f).ToArray, gammax.ToArray}

            'Calculates the DRT at the frequencies where actual data is given
            Dim gammax2 As List(Of Double) = ArrayMapping.MapToGamma(Freqs.ToList, Freqs.ToList, p.Skip(2).ToList, epsilon, DescrFu)
            ResultDRT_InputFreqs = {Freqs.Select(Function(f As Double) 1 / f).ToArray, gammax2.ToArray}

            RaiseEvent StatusUpdate(Me, New StatusUpdateEventArgs("DRT finished.", 6))
        End Sub

        ''' <summary>
        ''' Returns epsilon for the shape-Coefficient.
        ''' </summary>
        ''' <param name="DescFu"></param>
        ''' <returns></returns>
        Private Function GetEpsilon(DescFu As IBasisFunction) As Double
            'E = S*F/Mean(diff(ln(1/f)))
            'With: S = ShapeCoefficient, diff(ln(1/f)) the Step Between the natural logarithm of Freqs and F the Fwhm Coefficent.
            Dim TotalLnFdIff As Double = Statistics.Diffs(Freqs.Select(Function(f As Double) Math.Log(1 / f))).Average
            Dim FwhmOfDiscretizationFunction As Double = DescFu.fwhmCoeff
            ' With 10 points per decade, consecutive ln steps are ln(10)/10 ≈ 0.2303. So with
            ' ShapeCoefficient 0.5, epsilon ≈ 2.17 times the fwhm coefficient. Its sign follows
            ' the order of Freqs.
            Dim EpsilonFormel As Double = ((ShapeCoefficient * FwhmOfDiscretizationFunction) / (TotalLnFdIff))
            Return EpsilonFormel
        End Function

        ''' <summary>
        ''' Returns x for the minimum. The problem is solved with BLEIC and with QuickQP and the better result is used. Init array is the initial value. Scale array contains information about the problem scale. L is the inductance at the peak of the HFR.
        ''' </summary>
        ''' <param name="H"></param>
        ''' <param name="c"></param>
        ''' <param name="ApproximateL"></param>
        ''' <returns></returns>
        Private Function SolveAlglib(H As Matrix, c As Matrix, ApproximateL As Double) As Double()
            ' parameters, scale, lower and upper bounds
            Dim init As Double() = New Double(H.Rows - 1) {}
            Dim scale As Double() = New Double(H.Rows - 1) {}
            ' One entry per row of H, which covers L, R and every basis weight.
            Dim lb As Double() = New Double(H.Rows - 1) {}
            Dim ub As Double() = New Double(H.Rows - 1) {}
            For i As Integer = 0 To init.Count - 1
                init(i) = 1.0
                ' All parameters are bounded below by zero, so the fitted L, R and every basis
                ' weight are nonnegative.
                lb(i) = 0.0
                ub(i) = Double.PositiveInfinity
                scale(i) = 1
            Next
            ' The inductance is many orders of magnitude from 1, so its scale is set to its
            ' estimate. The value must stay positive, which both branches above guarantee. NaN
            ' means no inductance is fitted and it starts at 0.
            If Not Double.IsNaN(ApproximateL) Then
                init(0) = ApproximateL
                scale(0) = ApproximateL
            Else
                init(0) = 0.0
            End If

            'Calculates the minimums and compares the values
            Dim X1 As Tuple(Of Double, Double()) = GetX(init, scale, H, c, lb, ub, 0)
            Dim X2 As Tuple(Of Double, Double()) = GetX(init, scale, H, c, lb, ub, 1)

            ' The lower objective wins. On a tie QuickQP is used.
            If X1.Item1 < X2.Item1 Then
                _UsedSolver = "BLEIC"
                Return X1.Item2
            Else
                _UsedSolver = "QPQUICK"
                Return X2.Item2
            End If
        End Function

        ''' <summary>
        ''' Returns X for H and c. init is the initial value. scale is the scale of the problem. lb and ub are the bounds.
        ''' Algo specifies the algorithm: 0=BLEIC; 1=QP-Quick QP; 2=Cholesky
        ''' </summary>
        ''' <param name="init"></param>
        ''' <param name="scale"></param>
        ''' <param name="H"></param>
        ''' <param name="c"></param>
        ''' <param name="lb"></param>
        ''' <param name="ub"></param>
        ''' <param name="algo"></param>
        ''' <returns></returns>
        Private Shared Function GetX(init As Double(), scale As Double(), H As Matrix, c As Matrix, lb As Double(), ub As Double(), algo As Integer) As Tuple(Of Double, Double())
            Dim dblH As Double(,) = H.ToDoubleMatrix2
            Dim p As Double() = New Double(-1) {}
            Dim state As alglib.minqpstate = Nothing
            Dim report As alglib.minqpreport = Nothing
            alglib.minqpcreate(init.Count, state)
            alglib.minqpsetquadraticterm(state, dblH)
            ' c is taken as its first row, using 1-based indexing.
            alglib.minqpsetlinearterm(state, c.MatrixRow(1))
            alglib.minqpsetstartingpoint(state, init)

            ' Set boundary constraints, if needed
            alglib.minqpsetbc(state, lb, ub)

            ' Set scale of the parameters.
            ' It is strongly recommended that you set scale of your parameters.
            ' ALGLIB solvers use scale to make your problem well scaled and 
            ' to accelerate convergence. If you don't know what scale is 
            ' your parameters have - set it to 1.0, first run your problem 
            ' without scaling and using debug mode of ALGLIB optimizers. If
            ' you will see widely varying trajectories of parameters - then 
            ' apply scaling to accelerate optimization.
            alglib.minqpsetscale(state, scale)

            If algo = 0 Then
                ' Zero stopping criteria let ALGLIB choose its own defaults.
                alglib.minqpsetalgobleic(state, 0.0, 0.0, 0.0, 0)
            ElseIf algo = 1 Then
                ' The final True enables the Newton phase of QuickQP.
                alglib.minqpsetalgoquickqp(state, 0.0, 0.0, 0.0, 0, True)
            Else
                alglib.minqpsetalgocholesky(state)
            End If
            alglib.minqpoptimize(state)
            ' minqpresults replaces the empty p with the solution.
            alglib.minqpresults(state, p, report)

            ' Both solvers are scored with the same objective, so the comparison in SolveAlglib is
            ' consistent.
            Return Tuple.Create(GetValue(p, H, c), p)
        End Function

        Private Shared Function GetValue(p As Double(), mH As Matrix, mc As Matrix) As Double
            Dim mp As New Matrix(p.Count, 1)
            mp.MatrixColumn(1) = p
            ' Objective 1/2·pᵀHp + c·p, read from the 1×1 result at (1,1) because Matrix indexing
            ' is 1-based. 1 / 2 is floating division in VB, giving 0.5.
            Dim minval As Double = (1 / 2 * mp.Transpose * mH * mp + mc * mp)(1, 1)
            Return minval
        End Function
#End Region
    End Class
End Namespace
