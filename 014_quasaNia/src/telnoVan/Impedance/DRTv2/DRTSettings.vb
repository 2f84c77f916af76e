' Holds the options for a DRT calculation, each with a default value. ShallowClone returns a new
' object with the same field values. ApplyTo copies every public property onto an existing
' instance through reflection. GetSummary builds a one-line description of the options, and
' ToString returns that same text.
Namespace telnoVan.Impedance.DRTv2
Public Class DRTSettings
    Public Property DataType As DataType = DataType.Complex
    Public Property BasisFunction As DiscretizationFunction = DiscretizationFunction.Gaussian
    Public Property PolarizationRemoval As PolarizationRemovalMode = PolarizationRemovalMode.DoNothing
    Public Property DuplicateFrequencyTreatment As DuplicateFrequencyTreatment = DuplicateFrequencyTreatment.Ignore
    Public Property DerivativeType As DerivativeType = DerivativeType.FirstOrder
    Public Property LambdaOptimization As LambdaOptimizationLevel = LambdaOptimizationLevel.DontOptimize
    Public Property Lambda As Double = 0.01
    Public Property ShapeFactor As Double = 0.5
    Public Property InterpolateData As Boolean = False
    Public Property InterpolationAmount As Integer = 300
    Public Property FitInductivity As Boolean = True
    Public Property ResultExtrapolationFactor As Integer = 10
    Public Property ResultLength As Integer = 750
    Public Property AutoDetermineResultLength As Boolean = True

    Public Property FitCapacitance As Boolean  ' Not yet implemented
        Get
            Return False
        End Get
        Set(value As Boolean)
            ' Not implemented yet
        End Set
    End Property

    Public Property AllowNegativeGammas As Boolean = False

    Public Function ShallowClone() As DRTSettings
        Return CType(Me.MemberwiseClone, DRTSettings)
    End Function

    Public Sub ApplyTo(obj As DRTSettings)
        ' GetProperties with no binding flags returns the public instance properties, so any
        ' public property added to the class is copied as well.
        Dim properties = GetType(DRTSettings).GetProperties

        For Each prop In properties
            ' Reads each value from Me and writes it to obj, so obj ends up matching this
            ' instance. A Nothing obj makes SetValue throw.
            prop.SetValue(obj, prop.GetValue(Me))
        Next
    End Sub

    Public Function GetSummary() As String
        ' Automatic optimization shows "Auto." instead of a number. Otherwise G3 keeps three
        ' significant digits, so 0.01 prints as "0.01" and 0.012345 as "0.0123".
        Dim lambdaText = If(LambdaOptimization = LambdaOptimizationLevel.AutomaticLambda,
                            "Auto.",
                            Lambda.ToString("G3"))
        Return $"{DataType} / {DRTCommonTools.GetDisplayname(BasisFunction)} / {DRTCommonTools.GetDisplayname(PolarizationRemoval, False)} / {DRTCommonTools.GetDisplayname(DuplicateFrequencyTreatment, True)}, L={lambdaText}, S={ShapeFactor:G3}, {DRTCommonTools.GetInterpolationText(InterpolateData, InterpolationAmount)}"
    End Function

    Public Overrides Function ToString() As String
        Return GetSummary()
    End Function

End Class
End Namespace
