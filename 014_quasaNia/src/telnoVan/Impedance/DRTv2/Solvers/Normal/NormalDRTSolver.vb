' Runs the standard distribution-of-relaxation-times fit, whose unknowns are an optional
' inductance, a series resistance and the gamma coefficients. It supplies DRTCalculatorBase with
' NormalMatrixAssembly, the solver's start point and bounds, and the rules for reading the solved
' vector back.
Namespace telnoVan.Impedance.DRTv2.Solvers.Normal
    Friend Class NormalDRTSolver
        Inherits DRTCalculatorBase

        Public Sub New(input As DRTInputData, settings As DRTSettings)
            MyBase.New(input, settings)
        End Sub

        Protected Overrides Function GetSolverDetails(minimum As Double, resultVector As Double(), lambdaDetails As LambdaDetails) As DRTResultSolverDetails
            ' The vector is [L, R, gammas...] when L is fitted and [R, gammas...] when it is not,
            ' matching NormalMatrixAssembly's columns. C is never fitted here and is reported as
            ' NaN.
            Dim L As Double = If(Settings.FitInductivity, resultVector(0), Double.NaN)
            Dim R As Double = resultVector(If(Settings.FitInductivity, 1, 0))
            Return New DRTResultSolverDetails(minimum, R, L, Double.NaN, lambdaDetails)
        End Function


        Protected Overrides Function GetAlgLibInput(H As telnoVan.MatrixOperations.Matrix, c As telnoVan.MatrixOperations.Matrix, cancel As Threading.CancellationToken) As AlgLibSolverInput
            Dim x(H.Rows - 1) As Double
            Dim lowerbound(H.Rows - 1) As Double
            Dim upperbound(H.Rows - 1) As Double
            Dim scale(H.Rows - 1) As Double


            ' This bound applies to every unknown, so forbidding negative gammas also keeps R and
            ' L at or above zero.
            Dim tmp As Double = If(Settings.AllowNegativeGammas, Double.NegativeInfinity, 0)


            For i = 0 To x.Count - 1
                x(i) = 1.0
                lowerbound(i) = tmp
                upperbound(i) = Double.PositiveInfinity
                scale(i) = 1.0
            Next

            If Settings.FitInductivity Then
                ' Seeding L and reusing it as its scale gives the solver a step size that matches
                ' the inductance's magnitude instead of 1.
                Dim L = GetApproximateL(Data.ProcessedData)

                x(0) = L
                scale(0) = L
            End If

            Return New AlgLibSolverInput(x, scale, lowerbound, upperbound)
        End Function

        Protected Overrides Function GetMatrixAssembly() As IMatrixAssembly
            Return New NormalMatrixAssembly
        End Function

        Protected Overrides Function GetGammaOnlyResultVector(resultVector() As Double) As IList(Of Double)
            ' Dropping the leading L and R entries leaves only the gammas.
            Return resultVector.Skip(If(Settings.FitInductivity, 2, 1)).ToList
        End Function
    End Class
End Namespace
