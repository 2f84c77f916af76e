' Holds what a Levenberg-Marquardt run records: the step count, the runtime and, for every trial,
' whether it was accepted, the damping value, the error sum and the parameters.
Namespace telnoVan.Fitting.GeneralFitter
Public Class LevenbergMarquardtStats
    Public Sub New()
    End Sub
    Public Property Iterations As Integer
    ''' <summary>
    ''' Starts empty so the fitter can add steps right away.
    ''' </summary>
    Public Property Steps As New List(Of LevenbergMarquardtStep)
    Public Property Runtime As Double
    Public Class LevenbergMarquardtStep
        Private _BestParameters As Double()

        Public Sub New()
        End Sub
        Public Sub New(Success As Boolean, Lambda As Double, SSR As Double, Parameters As Double())
            Me.Success = Success
            Me.Lambda = Lambda
            ' Cloned because the fitter keeps reusing its parameter arrays; a stored reference
            ' would change with them.
            Me.BestParameters = CType(Parameters.Clone, Double())
            Me.SSR = SSR
        End Sub
        Public Property Success As Boolean
        Public Property Lambda As Double
        Public Property BestParameters As Double()
            Get
                Return _BestParameters
            End Get
            Set(value As Double())
                ' The value must not be Nothing, because it is cloned.
                _BestParameters = CType(value.Clone, Double())
            End Set
        End Property
        Public Property SSR As Double
    End Class
End Class
End Namespace
