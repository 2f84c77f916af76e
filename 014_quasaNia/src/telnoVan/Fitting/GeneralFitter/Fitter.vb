' Runs a general weighted least-squares fit. SetupData, which the constructor calls, checks and
' stores the data, weights, starting values, fixed indices and bounds. FitLM or FitNM then pass
' that stored state to a new Levenberg-Marquardt or Nelder-Mead fitter on every call. When valid
' bounds exist, GetCorrectInitialParameters first builds working copies in which fixed parameters
' are unbounded and parameters with equal bounds become fixed. The setters replace only the
' starting values or the fixed list and rebuild the index map, and the last run's statistics stay
' readable afterward.
Namespace telnoVan.Fitting.GeneralFitter
Public Class Fitter

#Region "PrivateVars"
    ''' <summary>
    ''' Rows from GetDataFromXYData; the length of the first row sets the point count NData.
    ''' </summary>
    Private Data As Double()()
    ''' <summary>
    ''' One weight per point, all 1 when the supplied weights do not match the data shape.
    ''' </summary>
    Private Weights() As Double
    Private NData As Integer
    Private Constraints As Double()()
    ''' <summary>
    ''' True only when Constraints holds exactly two non-Nothing arrays, each as long as the
    ''' starting values; otherwise the fits get the stored values without the bound-adjusted copies.
    ''' </summary>
    Private HasConstraints As Boolean

    Private InitialParameters() As Double
    Private nIndependentVariables As Integer
    Private DataIndexLookUp As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Built by GetFixedDictionary; the fitters look up free-parameter position j in it to find the
    ''' index of that parameter in the full array.
    ''' </summary>
    Private FitToParamDict As Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Number of free parameters, for example 6 starting values with 2 fixed gives 4.
    ''' </summary>
    Private RealParamCount As Integer
    Private FixedIndizes As List(Of Integer)

    Private FitFunction As FittingShared.FittingShared.deleFitFunction

    ''' <summary>
    ''' Passed on to every fitter created in FitLM and FitNM.
    ''' </summary>
    Private ParallelismDegree As Integer
    Private MiscFunctions As New FittingShared.FittingShared

    Private _LastNelderMeadStats As NelderMeadFitStats
    Private _LastLevenbergMarquardtStats As LevenbergMarquardtStats
    Private _RecordStats As Boolean = False
#End Region

#Region "Constructor"
    ''' <summary>
    ''' Delegates everything to SetupData, so a later SetupData call rebuilds the object exactly as
    ''' construction does.
    ''' </summary>
    Sub New(XYData As Double()(), nIndependentVariables As Integer, Weights As Double()(), funct As FittingShared.FittingShared.deleFitFunction, InitialParams() As Double, FixedIndizes As List(Of Integer), Constraints As Double()(), MaxParallelDegree As Integer)
        SetupData(XYData, nIndependentVariables, Weights, funct, InitialParams, FixedIndizes, Constraints, MaxParallelDegree)
    End Sub
#End Region

#Region "PublicFunctions"
    Public Sub SetupData(XYData As Double()(), nIndependentVariables As Integer, Weights As Double()(), funct As FittingShared.FittingShared.deleFitFunction, InitialParams() As Double, FixedIndizes As List(Of Integer), Constraints As Double()(), MaxParallelDegree As Integer)
        ' Every row must exist and be non-empty, because later code reads the first row to count
        ' points.
        If XYData Is Nothing OrElse XYData.Count = 0 OrElse XYData.Any(Function(s) s Is Nothing OrElse s.Count = 0) Then Throw New ArgumentException("Invalid data!")
        If InitialParams Is Nothing Then Throw New ArgumentException("Invalid initial parameters!")
        ' A Nothing fixed list counts as no fixed parameters, so the count arithmetic below works.
        If FixedIndizes Is Nothing Then FixedIndizes = New List(Of Integer)
        ' Rows beyond the independent-variable rows, for example 3 rows with 1 independent
        ' variable gives 2.
        Dim iNData As Integer = XYData.Count - nIndependentVariables

        'Check if Constraints were provided and are consistent with input
        Me.HasConstraints = Not IsNothing(Constraints) AndAlso Constraints.Count = 2 AndAlso (Not IsNothing(Constraints(0)) AndAlso Not IsNothing(Constraints(1))) AndAlso (Constraints(0).Count = InitialParams.Count AndAlso Constraints(1).Count = InitialParams.Count)

        'Lookup between InitialParams/Fixed and Data Columns/Constants
        DataIndexLookUp = GetDataIndexLookup(iNData, XYData)
        Dim FittingData As Double()() = GetDataFromXYData(XYData, nIndependentVariables, iNData)
        Dim nPT As Integer = FittingData(0).Count

        'Check Weights Input
        Dim iWeigths As Double()
        ' Weights are used only if there is one array per dependent row and their lengths add up
        ' to nPT. For example, with 2 such rows and nPT = 10, arrays of lengths 4 and 6 are used,
        ' while lengths 4 and 5 give all-1 weights.
        If Weights Is Nothing OrElse Weights.Count <> XYData.Count - nIndependentVariables OrElse Weights.Select(Function(wArray) wArray.Count).Sum <> FittingData(0).Count Then
            ReDim iWeigths(nPT - 1)
            For iW As Integer = 0 To iWeigths.Count - 1
                iWeigths(iW) = 1
            Next
        Else
            iWeigths = GetWeightList(Weights)
        End If

        'copy stuff
        Data = FittingData
        Me.Weights = iWeigths
        NData = nPT
        InitialParameters = InitialParams
        Me.Constraints = Constraints
        Me.nIndependentVariables = nIndependentVariables
        FitToParamDict = GetFixedDictionary(InitialParams, FixedIndizes)
        RealParamCount = InitialParams.Count - FixedIndizes.Count
        FitFunction = funct
        Me.FixedIndizes = FixedIndizes
        Me.ParallelismDegree = MaxParallelDegree
    End Sub
    ''' <summary>
    ''' Stores the new starting values by reference and rebuilds the index map against the current
    ''' fixed list.
    ''' </summary>
    Public Sub SetInitialParameters(ByVal NewValues() As Double)
        InitialParameters = NewValues
        FitToParamDict = GetFixedDictionary(InitialParameters, FixedIndizes)
    End Sub
    ''' <summary>
    ''' The map and RealParamCount are rebuilt here to match the new fixed list.
    ''' </summary>
    Public Sub SetFixedIndizes(ByVal NewValues As List(Of Integer))
        FixedIndizes = NewValues
        FitToParamDict = GetFixedDictionary(InitialParameters, FixedIndizes)
        RealParamCount = InitialParameters.Count - If(FixedIndizes Is Nothing, 0, FixedIndizes.Count)
    End Sub
    Public ReadOnly Property LastNelderMeadStats As NelderMeadFitStats
        Get
            Return _LastNelderMeadStats
        End Get
    End Property
    Public ReadOnly Property LastLevenbergMarquardtStats As LevenbergMarquardtStats
        Get
            Return _LastLevenbergMarquardtStats
        End Get
    End Property

    ''' <summary>
    ''' When set, each new fitter records per-step statistics that are then exposed through the Last
    ''' properties.
    ''' </summary>
    Public Property RecordStats As Boolean
        Get
            Return _RecordStats
        End Get
        Set(value As Boolean)
            _RecordStats = value
        End Set
    End Property
#End Region

#Region "PrivateFunctions"
    ''' <summary>
    ''' Returns copies of the starting values, fixed list and bounds adjusted for fitting, or
    ''' Nothing when there are no valid bounds, so the stored arrays are never modified here.
    ''' </summary>
    Private Function GetCorrectInitialParameters() As Tuple(Of Double(), List(Of Integer), Double()())
        If HasConstraints Then
            Dim InitialParams(InitialParameters.Count - 1) As Double
            Dim iLowerConstraints(InitialParameters.Count - 1) As Double
            Dim iUpperConstraints(InitialParameters.Count - 1) As Double
            Dim iFixedIndizes As New List(Of Integer)

            'Copy original values
            InitialParameters.CopyTo(InitialParams, 0)
            Constraints(0).CopyTo(iLowerConstraints, 0)
            Constraints(1).CopyTo(iUpperConstraints, 0)
            iFixedIndizes.AddRange(FixedIndizes)

            ' Infinite bounds on fixed parameters keep the clamping below from moving them.
            For Each Index As Integer In FixedIndizes
                iLowerConstraints(Index) = Double.NegativeInfinity
                iUpperConstraints(Index) = Double.PositiveInfinity
            Next
            ' Equal bounds leave no room to move, so the parameter is fixed. For example, bounds 2
            ' and 2 at index 3 add 3 to the copied fixed list.
            For iP As Integer = 0 To Me.Constraints(0).Count - 1
                If iLowerConstraints(iP) = iUpperConstraints(iP) AndAlso Not iFixedIndizes.Contains(iP) Then
                    iFixedIndizes.Add(iP)
                End If
            Next

            ' Clamps the copied starting values into the adjusted bounds before they reach a
            ' fitter.
            MiscFunctions.EnforceConstraintsSimple(InitialParams, InitialParams, New Double()() {iLowerConstraints, iUpperConstraints})

            Return Tuple.Create(InitialParams, iFixedIndizes, New Double()() {iLowerConstraints, iUpperConstraints})
        Else
            Return Nothing
        End If
    End Function
#End Region

#Region "Fitting"
    ''' <summary>
    ''' The shorter overloads default to computing R² and to CentralDiff2 derivatives.
    ''' </summary>
    Public Function FitLM(Tolerance As Double, Iterations As Integer, Lambda As Double) As FitResult
        Return FitLM(Tolerance, Iterations, Lambda, True, FittingShared.FittingShared.enDerivative.CentralDiff2)
    End Function
    Public Function FitLM(Tolerance As Double, Iterations As Integer, Lambda As Double, CalculateR2 As Boolean) As FitResult
        Return FitLM(Tolerance, Iterations, Lambda, CalculateR2, FittingShared.FittingShared.enDerivative.CentralDiff2)
    End Function
    Public Function FitLM(Tolerance As Double, Iterations As Integer, Lambda As Double, CalculateR2 As Boolean, Derivative As FittingShared.FittingShared.enDerivative) As FitResult
        ' A new fitter per call, so nothing from an earlier fit carries over except what this
        ' class stores.
        Dim mFitter As New LevenbergMarquardtFitter(ParallelismDegree, Derivative)
        mFitter.RecordStats = RecordStats

        ' Nothing means no valid bounds, and the stored values are passed as they are.
        Dim iInitialData As Tuple(Of Double(), List(Of Integer), Double()()) = GetCorrectInitialParameters()
        Dim Output As FitResult
        If Not iInitialData Is Nothing Then
            Output = mFitter.Fit(Data, nIndependentVariables, Weights, FitFunction, iInitialData.Item1, iInitialData.Item2, iInitialData.Item3, Iterations, Lambda, Tolerance, CalculateR2, DataIndexLookUp, FitToParamDict)
        Else
            Output = mFitter.Fit(Data, nIndependentVariables, Weights, FitFunction, InitialParameters, FixedIndizes, Constraints, Iterations, Lambda, Tolerance, CalculateR2, DataIndexLookUp, FitToParamDict)
        End If
        ' Nothing when RecordStats is off or when the fitter returned without iterating.
        _LastLevenbergMarquardtStats = mFitter.LastLevenbergMarquardtStats
        Return Output
    End Function
    Public Function FitNM(Tolerance As Double, Iterations As Integer, Restarts As Integer) As FitResult
        Return FitNM(Tolerance, Iterations, Restarts, True, FittingShared.FittingShared.enDerivative.CentralDiff2)
    End Function
    Public Function FitNM(Tolerance As Double, Iterations As Integer, Restarts As Integer, CalculateR2 As Boolean) As FitResult
        Return FitNM(Tolerance, Iterations, Restarts, CalculateR2, FittingShared.FittingShared.enDerivative.CentralDiff2)
    End Function
    Public Function FitNM(Tolerance As Double, Iterations As Integer, Restarts As Integer, CalculateR2 As Boolean, Derivative As FittingShared.FittingShared.enDerivative) As FitResult
        Dim mFitter As New NelderMeadSimplexFitter(ParallelismDegree, Derivative)
        mFitter.RecordStats = RecordStats

        Dim iInitialData As Tuple(Of Double(), List(Of Integer), Double()()) = GetCorrectInitialParameters()
        Dim Output As FitResult
        If Not iInitialData Is Nothing Then
            ' Nelder-Mead also receives RealParamCount, taken from SetupData or SetFixedIndizes.
            Output = mFitter.Fit(Data, nIndependentVariables, Weights, FitFunction, iInitialData.Item1, iInitialData.Item2, iInitialData.Item3, Iterations, Restarts, Tolerance, CalculateR2, DataIndexLookUp, FitToParamDict, RealParamCount)
        Else
            Output = mFitter.Fit(Data, nIndependentVariables, Weights, FitFunction, InitialParameters, FixedIndizes, Constraints, Iterations, Restarts, Tolerance, CalculateR2, DataIndexLookUp, FitToParamDict, RealParamCount)
        End If
        ' Replaced on every call, as with the Levenberg-Marquardt statistics.
        _LastNelderMeadStats = mFitter.LastNelderMeadStats
        Return Output
    End Function
#End Region

End Class
End Namespace
