' Holds one scoring result as an immutable record: the criterion name, the lambda it refers to,
' its score, and a flag that is set when the start search did not find exactly one minimum.
' NonOptimized labels a fixed lambda as "CV" with a NaN score and the flag cleared.
Namespace telnoVan.Impedance.DRTv2
Public Class LambdaOptimizerResult
    Private ReadOnly _Name As String
    Private ReadOnly _Lambda As Double
    Private ReadOnly _Score As Double
    Private ReadOnly _IsDegenerate As Boolean

    Public Sub New(name As String, lambda As Double, score As Double, isDegenerate As Boolean)
        _Name = name
        _Lambda = lambda
        _Score = score
        _IsDegenerate = isDegenerate
    End Sub

    Public Shared Function NonOptimized(lambda As Double) As LambdaOptimizerResult
        ' NaN marks that no criterion was evaluated for this lambda.
        Return New LambdaOptimizerResult("CV", lambda, Double.NaN, False)
    End Function

    Public ReadOnly Property Name As String
        Get
            Return _Name
        End Get
    End Property
    Public ReadOnly Property Lambda As Double
        Get
            Return _Lambda
        End Get
    End Property
    Public ReadOnly Property Score As Double
        Get
            Return _Score
        End Get
    End Property
    Public ReadOnly Property IsDegenerate As Boolean
        Get
            Return _IsDegenerate
        End Get
    End Property
End Class
End Namespace
