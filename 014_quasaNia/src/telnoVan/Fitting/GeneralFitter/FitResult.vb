' Holds the outcome of one fit: status, iteration counts, fitted parameters with their errors,
' goodness-of-fit figures and an optional covariance matrix. ToString turns these into a readable
' multi-line report. Clone produces a copy whose parameter and error arrays are independent of the
' original's.
Namespace telnoVan.Fitting.GeneralFitter
    Public Class FitResult

        ''' <summary>
        ''' The values are explicit, so each status keeps a fixed numeric code. ToString prints the
        ''' member name rather than the number.
        ''' </summary>
        Public Enum ReturnMessage
            AllOK = 0
            SingularHesseMatrix = 1
            MaxIterationsReached = 2
            FactorOutofBound = 3
            CovarianceSingular = 4
            InsufficientOrCorruptData = 5
        End Enum

        Public Property Success As Boolean
        Public Property Iterations As Integer

        Public Property FitParams As Double()
        Public Property Errors As Double()

        Public Property Rsquared_NL As Double
        Public Property Rsquared_L As Double
        Public Property ErrorSum As Double

        Public Property ChiSquared As Double

        Public Property SuccessfulIterations As Integer

        Public Property Message As ReturnMessage

        Public Property CovarianceMatrix As MatrixOperations.Matrix

        Public Overrides Function ToString() As String
            Dim res As New System.Text.StringBuilder

            res.AppendLine("Message: " & Me.Message.ToString)

            res.AppendLine("Iterations (Succ. Iter.) = " & Me.Iterations & " (" & Me.SuccessfulIterations & ")")

            res.AppendLine("Chi-Squared = " & ChiSquared)

            res.AppendLine("ESS = " & ErrorSum)

            res.AppendLine("R² (Linear) = " & Rsquared_L)
            res.AppendLine("R² (Non-Linear) = " & Rsquared_NL)

            ' Parameter lines need both arrays. The loop runs over FitParams, so Errors must be at
            ' least as long. Numbering starts at P1, so FitParams(0) prints as P1.
            If Not IsNothing(FitParams) AndAlso Not IsNothing(Errors) Then
                For n As Integer = 0 To FitParams.Count - 1
                    res.AppendLine("P" & CStr(n + 1) & " = " & CStr(Me.FitParams(n)) & " +-" & CStr(Me.Errors(n)))
                Next
            End If

            ' The matrix block appears only when a matrix was set, preceded by a blank line.
            If Me.CovarianceMatrix IsNot Nothing Then
                res.AppendLine()
                res.AppendLine("Covariance Matrix:")
                res.AppendLine(Me.CovarianceMatrix.ToString)
            End If

            Return res.ToString

        End Function

        Public Function Clone() As FitResult
            Dim res As New FitResult

            ' Arrays are copied into new arrays, so changing the clone's parameters or errors
            ' leaves this result untouched. A missing array stays Nothing in the clone.
            If Not IsNothing(Me.FitParams) Then
                ReDim res.FitParams(Me.FitParams.Count - 1)
                Me.FitParams.CopyTo(res.FitParams, 0)
            End If

            If Not IsNothing(Me.Errors) Then
                ReDim res.Errors(Me.Errors.Count - 1)
                Me.Errors.CopyTo(res.Errors, 0)
            End If

            res.Rsquared_NL = Me.Rsquared_NL
            res.Rsquared_L = Me.Rsquared_L
            res.ChiSquared = Me.ChiSquared
            res.ErrorSum = Me.ErrorSum
            res.Iterations = Me.Iterations
            res.Message = Me.Message
            res.Success = Me.Success
            res.SuccessfulIterations = Me.SuccessfulIterations
            ' The matrix is assigned as is, not rebuilt element by element like the arrays.
            res.CovarianceMatrix = Me.CovarianceMatrix

            Return res
        End Function

    End Class
End Namespace
