' Holds the output side of a DRT calculation, starting with single points of gamma against time
' constant. A read-only point collection stores those points with their gamma extremes cached. A
' result object bundles the points with solver details, the settings used and analysis results.
' Separately, an EventArgs type reports progress against a fixed step count, and
' DRTResultCollection is a plain mutable collection of results.
Namespace telnoVan.Impedance.DRTv2
Public Structure DRTPoint
    ''' <summary>
    ''' Derived fields are fixed at construction. LnTau is the natural log and Frequency =
    ''' 1/(2π·tau), so tau 0.001 s gives ω 1000 and about 159.15 Hz. A tau of zero or below gives
    ''' non-finite values.
    ''' </summary>
    Public Sub New(tau As Double, gamma As Double)
        Me.Tau = tau
        Me.Gamma = gamma
        Me.LnTau = Math.Log(tau)
        Dim omega As Double = 1 / tau
        Me.Frequency = omega / (2 * Math.PI)
    End Sub

    Public ReadOnly Tau As Double
    Public ReadOnly Gamma As Double
    Public ReadOnly LnTau As Double
    Public ReadOnly Frequency As Double
End Structure

''' <summary>
''' Collection of points
''' </summary>
Public Class DRTPointCollection
    Inherits ObjectModel.ReadOnlyCollection(Of DRTPoint)

    ''' <summary>
    ''' Extremes are computed once here. The base class wraps the list without copying it, so later
    ''' changes to that list leave MinGamma, MaxGamma and AbsMaxGamma stale. An empty list makes Min
    ''' throw.
    ''' </summary>
    Public Sub New(data As IList(Of DRTPoint))
        MyBase.New(data)
        ming = data.Min(Function(d) d.Gamma)
        maxg = data.Max(Function(d) d.Gamma)
        ' The largest magnitude on either side of zero, e.g. a minimum of -3 and a maximum of 2
        ' give 3.
        _AbsMaxGamma = Math.Max(Math.Abs(ming), Math.Abs(maxg))
    End Sub

    Private ReadOnly maxg As Double
    Private ReadOnly ming As Double

    Private _AbsMaxGamma As Double

    ''' <summary>
    ''' Maximum gamma value
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property MaxGamma As Double
        Get
            Return maxg
        End Get
    End Property

    ''' <summary>
    ''' Minimum gamma value
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property MinGamma As Double
        Get
            Return ming
        End Get
    End Property

    ''' <summary>
    ''' Absolute maximum gamma value
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property AbsMaxGamma As Double
        Get
            Return _AbsMaxGamma
        End Get
    End Property
End Class

Public Class DRTResultCollection
    Inherits ObjectModel.Collection(Of DRTResult)
End Class

Public Class DRTProgressUpdateEventArgs
    Inherits EventArgs

    Public Sub New(description As String, index As Integer)
        _Description = description
        _StepIndex = index
        ' NSteps is 6 no matter which index is passed in.
        _NSteps = 6 'total number of steps
    End Sub

    Private _Description As String
    ''' <summary>
    ''' Description of the step
    ''' </summary>
    Public ReadOnly Property Description As String
        Get
            Return _Description
        End Get
    End Property

    Private _StepIndex As Integer
    ''' <summary>
    ''' current step num (Zero-based)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property StepIndex As Integer
        Get
            Return _StepIndex
        End Get
    End Property

    Private _NSteps As Integer
    ''' <summary>
    ''' Last step index
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property NSteps As Integer
        Get
            Return _NSteps
        End Get
    End Property
End Class

Public Class DRTResult
    Public Sub New(data As DRTPointCollection, solverDetails As DRTResultSolverDetails, usedSettings As DRTSettings)
        ' Chains to the full constructor with a new empty analysis collection, so Analyses is
        ' never Nothing.
        Me.New(data, solverDetails, usedSettings, New DRTAnalysisResultCollection)
    End Sub
    Public Sub New(data As DRTPointCollection, solverDetails As DRTResultSolverDetails, usedSettings As DRTSettings, analyses As DRTAnalysisResultCollection)
        ' All four arguments must be non-null, and each is stored as given.
        If data Is Nothing Then Throw New ArgumentNullException(NameOf(data))
        If solverDetails Is Nothing Then Throw New ArgumentNullException(NameOf(solverDetails))
        If usedSettings Is Nothing Then Throw New ArgumentNullException(NameOf(usedSettings))
        If analyses Is Nothing Then Throw New ArgumentNullException(NameOf(analyses))
        _Data = data
        _Settings = usedSettings
        _SolverDetails = solverDetails
        _Analyses = analyses
    End Sub

    Private _Data As DRTPointCollection
    ''' <summary>
    ''' Output data
    ''' </summary>
    Public ReadOnly Property Data As DRTPointCollection
        Get
            Return _Data
        End Get
    End Property

    Private _Analyses As DRTAnalysisResultCollection
    Public ReadOnly Property Analyses As DRTAnalysisResultCollection
        Get
            Return _Analyses
        End Get
    End Property

    Private _Settings As DRTSettings

    Public ReadOnly Property Settings As DRTSettings
        Get
            Return _Settings
        End Get
    End Property

    Private _SolverDetails As DRTResultSolverDetails

    Public ReadOnly Property SolverDetails As DRTResultSolverDetails
        Get
            Return _SolverDetails
        End Get
    End Property
End Class

Public Class DRTResultSolverDetails
    ''' <summary>
    ''' No argument is checked here, so lambdaDetails may be Nothing.
    ''' </summary>
    Public Sub New(minimum As Double, r As Double, l As Double, c As Double, lambdaDetails As LambdaDetails)
        _Minimum = minimum
        _R = r
        _L = l
        _C = c
        _LambdaDetails = lambdaDetails
    End Sub

    Private _Minimum As Double
    ''' <summary>
    ''' Minimum (optimization function value)
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property Minimum As Double
        Get
            Return _Minimum
        End Get
    End Property

    Private _R As Double
    ''' <summary>
    ''' R value of symmetrical equivalent circuit
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property R As Double
        Get
            Return _R
        End Get
    End Property

    Private _L As Double
    ''' <summary>
    ''' L value of symmetrical equivalent circuit
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property L As Double
        Get
            Return _L
        End Get
    End Property

    Private _C As Double
    ''' <summary>
    ''' C value of symmetrical equivalent circuit
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property C As Double
        Get
            Return _C
        End Get
    End Property

    Private _LambdaDetails As LambdaDetails
    ''' <summary>
    ''' Details on lambda selection
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property LambdaDetails As LambdaDetails
        Get
            Return _LambdaDetails
        End Get
    End Property
End Class
End Namespace
