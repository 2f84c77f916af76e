' Defines the settings passed to a DRT calculation and the shape of its result, plus an empty
' NamespaceDoc class.
Namespace LanteTixWCFLink.DRT
Public Class NamespaceDoc

End Class

''' <summary>
''' The result holds the tau and gamma lists, a resistance, an optional inductivity, and the
''' frequencies and impedance parts actually used.
''' </summary>
Public Class DRTResult
    Public Property Taus As List(Of Double)
    Public Property Gammas As List(Of Double)
    Public Property Resistance As Double
    ''' <summary>
    ''' Nullable, so a result can carry no inductivity value at all.
    ''' </summary>
    Public Property Inductivity As Double?
    Public Property UsedFrequencies As List(Of Double)
    Public Property UsedZReal As List(Of Double)
    Public Property UsedZImag As List(Of Double)
End Class
''' <summary>
''' Defaults are Gaussian discretization, Lambda 0.01, first-order derivative, ShapeFactor 0.5 and
''' complex data. The number of points is automatic (750 otherwise), with extrapolation factor 100
''' and interpolation to 300 points off.
''' </summary>
Public Class DRTSettings


    Public Property DerivativeType As DerivativeType
    Public Property ShapeFactor As Double
    Public Property DiscretizationFunction As DiscretizationFunction = DiscretizationFunction.Gaussian 'Gaussian by default
    Public Property Lambda As Double = 0.01
    Public Property PolarizationRemoval As PolarizationRemoval = PolarizationRemoval.DontRemove
    Public Property DuplicateFrequencyTreatment As DuplicateFrequencyTreatment = DuplicateFrequencyTreatment.Ignore 'Ignore by default
    Public Property FitInductivity As Boolean = False
    Public Property AutomaticNumberOfPoints As Boolean = True
    Public Property NumberOfPoints As Integer = 750
    Public Property FrequencyExtrapolationFactor As Double = 100
    Public Property DoInterpolate As Boolean = False
    Public Property InterpolationCount As Integer = 300
    Public Property DataType As DataType

    ''' <summary>
    ''' Three defaults are set here rather than by initializers; a new instance ends up the same
    ''' either way.
    ''' </summary>
    Public Sub New()
        DerivativeType = DerivativeType.FirstOrder
        ShapeFactor = 0.5
        DataType = DataType.Complex
    End Sub
End Class
End Namespace
