Namespace telnoVan.MatrixOperations
    ''' <summary>
    ''' Full singular value decomposition m = U·S·Vᵀ (U: rows × rows, S: rows × columns with the
    ''' singular values descending on its diagonal, V: columns × columns), all 1-based.
    ''' </summary>
    Public Class SingularValueDecomposition
        Public ReadOnly Property Failed As Boolean
        Public ReadOnly Property Result_U As Matrix
        Public ReadOnly Property Result_S As Matrix
        Public ReadOnly Property Result_V As Matrix

        Public Sub New(m As Matrix)
            Try
                Dim a = MathNet.Numerics.LinearAlgebra.Matrix(Of Double).Build.Dense(m.Rows, m.Columns, Function(i, j) m(i + 1, j + 1))
                Dim svd = a.Svd(True)
                Result_U = ToMatrix(svd.U)
                Result_V = ToMatrix(svd.VT.Transpose())
                Result_S = New Matrix(m.Rows, m.Columns)
                For i As Integer = 0 To svd.S.Count - 1
                    Result_S(i + 1, i + 1) = svd.S(i)
                Next
            Catch ex As Exception
                _Failed = True
            End Try
        End Sub

        Private Shared Function ToMatrix(a As MathNet.Numerics.LinearAlgebra.Matrix(Of Double)) As Matrix
            Dim r As New Matrix(a.RowCount, a.ColumnCount)
            For i As Integer = 0 To a.RowCount - 1
                For j As Integer = 0 To a.ColumnCount - 1
                    r(i + 1, j + 1) = a(i, j)
                Next
            Next
            Return r
        End Function
    End Class
End Namespace
