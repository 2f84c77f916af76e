' Holds what Nelder-Mead runs record: one entry per run with its index, iteration count, runtime
' and the simplex actions taken together with the parameters at each action.
Namespace telnoVan.Fitting.GeneralFitter
Public Class NelderMeadFitStats
    Public Sub New()
    End Sub
    ''' <summary>
    ''' Starts empty so runs can be added directly.
    ''' </summary>
    Public Property Runs As New List(Of NealderMeadRun)
    Public Class NealderMeadRun
        Public Sub New()
        End Sub
        Public Property Index As Integer
        Public Property Iterations As Integer
        Public Property Steps As New List(Of NelderMeadStep)
        Public Property Runtime As Double
        Public Class NelderMeadStep
            Private _BestParameters As Double()

            Public Sub New()
            End Sub
            Public Sub New(Action As Action, Parameters As Double())
                Me.SimplexAction = Action
                ' Cloned so that later changes to the caller's array do not alter this recorded
                ' step.
                Me.BestParameters = CType(Parameters.Clone, Double())
            End Sub
            Public Property SimplexAction As Action
            Public Property BestParameters As Double()
                Get
                    Return _BestParameters
                End Get
                Set(value As Double())
                    ' The value must not be Nothing, because it is cloned.
                    _BestParameters = CType(value.Clone, Double())
                End Set
            End Property
            ''' <summary>
            ''' The simplex operations a recorded step can be labelled with, Start marking the
            ''' initial simplex.
            ''' </summary>
            Enum Action
                Start
                Reflect
                Contract
                Expand
                ReflectShrink
                ShrinkAll
            End Enum
        End Class

    End Class
End Class
End Namespace
