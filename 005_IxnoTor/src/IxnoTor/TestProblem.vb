Namespace IxnoTor
''' <summary>
''' A problem found by the connection tests, with the solution shown beside it.
''' </summary>
Public Class TestProblem
    Public ReadOnly Property Problem As String
    Public ReadOnly Property Solution As String

    Public Sub New(problem As String, solution As String)
        Me.Problem = problem
        Me.Solution = solution
    End Sub
End Class
End Namespace
