Imports quasaNia.GeneralTools.modGeneralTools
Namespace telnoVan.MatrixOperations
''' <summary>
''' This is a dense matrix stored in one flat row-major array and addressed with 1-based row and
''' column indices. It also caches its determinant until the next write.
''' </summary>
Public Class Matrix_1D


    ''' <summary>
    ''' Returns the rank of a matrix.
    ''' </summary>
    ''' <returns>The rank of the matrix.</returns>
    Public ReadOnly Property Rank As Integer
        Get
            ' Rank counts the rows left nonzero after forward elimination. The test is an exact
            ' comparison with 0.0, so a rounding residue counts as nonzero.
            Dim sm As Matrix_1D = Gauss(Me)
            Dim nrownulls As Integer
            For r = 1 To sm.Rows
                Dim onlynulls As Boolean = True
                For c = 1 To sm.Columns
                    If sm(r, c) <> 0.0 Then onlynulls = False
                Next
                If onlynulls Then nrownulls += 1
            Next
            Return sm.Rows - nrownulls
        End Get
    End Property

    Private mvalues As Double()
    Private nRows As Integer
    Private nColumns As Integer

    ''' <summary>
    ''' Gets or sets a value from the matrix
    ''' </summary>
    ''' <param name="Row">The row index of the value.</param>
    ''' <param name="Column">The column index of the value</param>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Default Public Property Values(ByVal Row As Integer, ByVal Column As Integer) As Double
        Get
            ' Storage is row-major with 1-based indices. For a matrix with 3 columns, entry (2, 3)
            ' sits at (2 - 1) * 3 + 3 - 1 = 5. Indices are not range-checked against Rows/Columns,
            ' so a column past the end reads into the next row.
            Return mvalues((Row - 1) * nColumns + Column - 1)
        End Get
        Set(ByVal value As Double)
            mvalues((Row - 1) * nColumns + Column - 1) = value
            ' Every write through the indexer marks the cached determinant as stale. Internal row
            ' swaps and eliminations also go through here, so they invalidate it as well.
            detchanged = True
        End Set
    End Property

    Public Sub New(ByVal RowCount As Integer, ByVal ColumnCount As Integer)
        ' With a zero dimension, the upper bound is -1, which gives an empty array.
        ReDim mvalues(RowCount * ColumnCount - 1)
        nRows = RowCount
        nColumns = ColumnCount

        detchanged = True
    End Sub
    ''' <summary>
    ''' Creates a new matrix with the same values like the input matrix
    ''' </summary>
    ''' <param name="m">The matrix to clone</param>
    Public Sub New(ByVal m As Matrix_1D)
        ReDim mvalues(m.Rows * m.Columns - 1)
        Dim n As Integer = 0
        For i = 0 To m.Rows - 1
            For j = 0 To m.Columns - 1
                mvalues(n) = m(i + 1, j + 1)
                n += 1
            Next
        Next
        nRows = m.Rows
        nColumns = m.Columns

        ' The copy does not carry over the cached determinant, so the flag forces a fresh
        ' computation.
        detchanged = True
    End Sub
    ''' <summary>
    ''' Gets the number of rows of the matrix
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Rows() As Integer
        Get
            Return nRows
        End Get
    End Property
    ''' <summary>
    ''' Gets the number of columns of the matrix
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Columns() As Integer
        Get
            Return nColumns
        End Get
    End Property
    ''' <summary>
    ''' Sets the values of the matrix
    ''' </summary>
    ''' <param name="values">The values to set the matrix.</param>
    Public Sub SetValues(ByVal values As Double()())
        ' The buffer is sized from the first row's length, and Rows and Columns are not changed.
        ' Every row must be as long as the first, and the outer count must equal Rows, for the
        ' indexer to map correctly.
        Dim vals As Integer = values.Count * values(0).Count
        ReDim mvalues(vals - 1)
        Dim n As Integer = 0
        For i = 0 To values.Count - 1
            For j = 0 To values(i).Count - 1
                mvalues(n) = values(i)(j)
                n += 1
            Next
        Next
        detchanged = True
    End Sub

    ''' <summary>
    ''' Adds two matrices
    ''' </summary>
    ''' <param name="m1">The first matrix to add.</param>
    ''' <param name="m2">The second matrix to add</param>
    ''' <returns>The sum of the matrices</returns> 
    Public Shared Operator +(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D) As Matrix_1D
        If m1.Rows <> m2.Rows OrElse m1.Columns <> m2.Columns Then
            Throw New Exception("Invalid matrices.")
        End If
        Dim sum As New Matrix_1D(m1.Rows, m1.Columns)
        For i = 1 To m1.Rows
            For k = 1 To m1.Columns
                sum(i, k) = m1(i, k) + m2(i, k)
            Next
        Next
        Return sum
    End Operator
    ''' <summary>
    ''' Subtracts a matrix from a matrix
    ''' </summary>
    ''' <param name="m1">The first matrix.</param>
    ''' <param name="m2">The matrix to subtract.</param>
    ''' <returns>The result by subtracting two matrices</returns> 
    Public Shared Operator -(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D) As Matrix_1D
        If m1.Rows <> m2.Rows OrElse m1.Columns <> m2.Columns Then
            Throw New Exception("Invalid matrices.")
        End If
        Dim diff As New Matrix_1D(m1.Rows, m1.Columns)
        For i = 1 To m1.Rows
            For k = 1 To m1.Columns
                diff(i, k) = m1(i, k) - m2(i, k)
            Next
        Next
        Return diff
    End Operator
    ''' <summary>
    ''' Multiplies a matrix with a scalar value
    ''' </summary>
    ''' <param name="m1">The matrix</param>
    ''' <param name="scalar">The scalar value</param>
    ''' <returns>The matrix with every entry multiplied by the scalar value</returns>
    Public Shared Operator *(ByVal m1 As Matrix_1D, ByVal scalar As Double) As Matrix_1D
        Dim prod As New Matrix_1D(m1.Rows, m1.Columns)
        For i = 1 To m1.Columns
            For j = 1 To m1.Rows
                prod(j, i) = m1(j, i) * scalar
            Next
        Next
        Return prod
    End Operator
    ''' <summary>
    ''' Multiplies a matrix with a scalar value
    ''' </summary>
    ''' <param name="scalar">The scalar value</param>
    ''' <param name="m1">The matrix</param>
    ''' <returns>The matrix with every entry multiplied by the scalar value</returns>
    Public Shared Operator *(ByVal scalar As Double, ByVal m1 As Matrix_1D) As Matrix_1D
        ' The scalar product commutes, so this delegates to the other overload.
        Return m1 * scalar
    End Operator
    ''' <summary>
    ''' Calculates the scalar product between two 1-column-matrices
    ''' </summary>
    ''' <param name="m1">The first matrix.</param>
    ''' <param name="m2">The second matrix.</param>
    ''' <returns>The scalar product</returns>
    ''' <remarks>For more than one column, multiplication is used instead of scalar product</remarks>
    Private Shared Function ScalarProdukt(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D) As Double
        ' Only column 1 is read. m2 needs at least as many rows as m1.
        Dim res As Double = 0.0
        For i = 1 To m1.Rows
            res += m1(i, 1) * m2(i, 1)
        Next
        Return res
    End Function
    ''' <summary>
    ''' Calculates the cross-product of two matrices
    ''' </summary>
    ''' <param name="m1">The first matrix (3x1).</param>
    ''' <param name="m2">The second matrix (3x1).</param>
    ''' <returns>The resulting matrix (3x1)</returns>
    Public Shared Function CrossProduct(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D) As Matrix_1D
        If m1.Columns > 1 OrElse m2.Columns > 1 Then Throw New Exception("Incompatible Matrices! Only 1 Column is allowed")
        If m1.Rows <> 3 OrElse m2.Rows <> 3 Then Throw New Exception("Incompatible Matrices! 3 Rows required")
        Dim res As New Matrix_1D(3, 1)
        ' These are the standard cross-product components. For example, (1,0,0) × (0,1,0) =
        ' (0,0,1).
        res(1, 1) = m1(2, 1) * m2(3, 1) - m1(3, 1) * m2(2, 1)
        res(2, 1) = m1(3, 1) * m2(1, 1) - m1(1, 1) * m2(3, 1)
        res(3, 1) = m1(1, 1) * m2(2, 1) - m1(2, 1) * m2(1, 1)
        Return res
    End Function

    ''' <summary>
    ''' start and ende are 0-based, inclusive row bounds, shifted here to 1-based. The list holds
    ''' one array of m2.Columns values per row, in row order.
    ''' </summary>
    Private Shared Function MultiplyParts(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D, ByVal start As Integer, ByVal ende As Integer) As List(Of Double())
        start += 1
        ende += 1
        Dim lf As New List(Of Double())
        For i = start To ende
            Dim vals(m2.Columns - 1) As Double
            For j = 1 To m2.Columns
                Dim sum As Double = 0.0
                For k = 1 To m1.Columns
                    sum += m1(i, k) * m2(k, j)
                Next
                vals(j - 1) = sum
            Next
            lf.Add(vals)
        Next
        Return lf
    End Function
    Private Shared Function MultiplyParallel(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D, ByVal threads As Integer) As Matrix_1D

        ' The array has threads + 1 slots. Only indices 0 to threads - 1 are filled and read.
        Dim tasks(threads) As Task(Of List(Of Double()))

        ' Int floors the quotient. With 10 rows and 4 threads, partsize is 2: the first three
        ' tasks take rows 0–1, 2–3 and 4–5, and the last takes rows 6–9. With fewer rows than
        ' threads, partsize is 0, the first tasks get empty ranges and the last task takes every
        ' row.
        Dim partsize As Integer = Int(m1.Rows / threads)

        For i = 0 To threads - 2
            Dim idx As Integer = i
            tasks(i) = Task.Factory.StartNew(Function() MultiplyParts(m1, m2, idx * partsize, idx * partsize + partsize - 1))
        Next
        tasks(threads - 1) = Task.Factory.StartNew(Function() MultiplyParts(m1, m2, (threads - 1) * partsize, m1.Rows - 1))
        Dim res As New Matrix_1D(m1.Rows, m2.Columns)

        ' cc is the running output row. Results are copied in task order, so rows land in their
        ' original order. Reading Result blocks until each task has finished.
        Dim cc As Integer = 1
        For i = 0 To threads - 1
            For j = 0 To tasks(i).Result.Count - 1
                For k = 0 To tasks(i).Result(j).Count - 1
                    res(cc, k + 1) = tasks(i).Result(j)(k)
                Next
                cc += 1
            Next
        Next

        Return res
    End Function
    ''' <summary>
    ''' Multiplies two matrices
    ''' </summary>
    ''' <param name="m1">The first matrix</param>
    ''' <param name="m2">The second matrix</param>
    ''' <returns>The product</returns> 
    Public Shared Operator *(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D) As Matrix_1D
        Dim sum As Double
        If m1.Columns <> m2.Rows Then
            Throw New Exception("Invalid matrices.")
        End If
        ' The threshold counts multiply-adds, rows × inner size × columns. For example, 30×30
        ' times 30×30 is 27000 and runs on 4 tasks.
        If m1.Rows * m1.Columns * m2.Columns > 20000 Then Return MultiplyParallel(m1, m2, 4)
        Dim prod As New Matrix_1D(m1.Rows, m2.Columns)
        For i = 1 To prod.Columns
            For j = 1 To prod.Rows
                sum = 0.0
                For k = 1 To m1.Columns
                    sum += m1(j, k) * m2(k, i)
                Next
                prod(j, i) = sum
            Next
        Next
        Return prod
    End Operator
    ''' <summary>
    ''' Multiplies two matrices assuming the second ist diagonal
    ''' </summary>
    ''' <param name="m1">The first matrix</param>
    ''' <param name="m2">The second matrix</param>
    ''' <returns>The product</returns>
    Public Shared Function MultiplyDiagonal(ByVal m1 As Matrix_1D, ByVal m2 As Matrix_1D) As Matrix_1D
        If m1.Columns <> m2.Rows Then
            Throw New Exception("Invalid matrices.")
        End If
        If m2.Columns <> m2.Rows Then
            Throw New Exception("Invalid matrices.")
        End If
        ' Only the diagonal of m2 is read, so each column i of m1 is scaled by m2(i, i). The
        ' result takes m1's shape because m2 is square.
        Dim prod As New Matrix_1D(m1.Rows, m1.Columns)
        For i = 1 To prod.Columns
            For j = 1 To prod.Rows

                prod(j, i) = m1(j, i) * m2(i, i)

            Next
        Next
        Return prod
    End Function

    ''' <summary>
    ''' Gets the transpose of a matrix
    ''' </summary>
    ''' <param name="m">The matrix</param>
    ''' <returns>The transpose of the matrix</returns>
    Public Shared Function Transpose(ByVal m As Matrix_1D) As Matrix_1D
        Dim trans As New Matrix_1D(m.Columns, m.Rows)
        For i = 1 To trans.Columns
            For j = 1 To trans.Rows
                trans(j, i) = m(i, j)
            Next
        Next
        Return trans
    End Function
    ''' <summary>
    ''' Returns the mathematica represenation of the matrix.
    ''' </summary>
    ''' <returns>The mathematica demostration of the matrix</returns>
    Public Function ToMathematica() As String
        Dim sb As String = "{"
        For i = 1 To Rows
            sb &= "{"
            For j = 1 To Columns
                ' The Double is converted with the current thread culture, so the decimal
                ' separator follows that culture.
                sb &= Me(i, j)
                If j < Columns Then sb &= ","
            Next
            sb &= "}"
            If i < Rows Then sb &= ","
        Next
        sb &= "}"
        ' Scientific notation is rewritten for Mathematica; for example, 1.5E-05 becomes
        ' 1.5*10^-05.
        sb = Replace(sb, "E", "*10^")
        Return sb
    End Function
    ''' <summary>
    ''' Returns a string that represents the current object.
    ''' </summary>
    ''' <returns>A string that represents the current object.</returns>
    Public Overrides Function ToString() As String
        Dim sb As String = ""
        For i = 1 To Rows
            For j = 1 To Columns
                sb &= FormatShort(Me(i, j), 4)
                If j < Columns Then sb &= " | "
            Next
            If i < Rows Then sb &= vbNewLine
        Next
        Return sb
    End Function
    ''' <summary>
    ''' Calculates the norm of the matrix.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Norm() As Double
        Get
            Dim sum As Double = 0.0
            For i = 1 To Rows
                For j = 1 To Columns
                    sum += Math.Pow(Me(i, j), 2)
                Next
            Next
            ' In VB, / is floating-point division, so 1 / 2 is 0.5 and this is a square root. This
            ' is the Frobenius norm; for example, entries 3 and 4 give 5.
            Return Math.Pow(sum, 1 / 2)
        End Get
    End Property

    ''' <summary>
    ''' Switches two rows of a matrix
    ''' </summary>
    ''' <param name="Row1">The first row to switch</param>
    ''' <param name="Row2">The second row to switch</param>
    Public Sub SwitchRows(ByVal Row1 As Integer, ByVal Row2 As Integer)
        ' The swap happens in place. Equal indices leave the matrix unchanged.
        For i = 1 To Columns
            Dim temp As Double = Me(Row1, i)
            Me(Row1, i) = Me(Row2, i)
            Me(Row2, i) = temp
        Next
        detchanged = True
    End Sub
    ''' <summary>
    ''' Switches two columns of a matrix
    ''' </summary>
    ''' <param name="Column1">The first column to switch</param>
    ''' <param name="Column2">The second column to switch</param>
    Public Sub SwitchColumns(ByVal Column1 As Integer, ByVal Column2 As Integer)
        For i = 1 To Rows
            Dim temp As Double = Me(i, Column1)
            Me(i, Column1) = Me(i, Column2)
            Me(i, Column2) = temp
        Next
        detchanged = True
    End Sub
    ''' <summary>
    ''' Applies the Gauss-Jordan elimination of the source matrix to the result matrix.
    ''' </summary>
    ''' <param name="SourceMatrix_1D">The source matrix_1D.</param>
    ''' <param name="ResultMatrix_1D">The result matrix_1D.</param>
    ''' <returns>The remaining result after the gauss operation</returns>
    Public Shared Function GaussJordan(ByVal SourceMatrix_1D As Matrix_1D, ByVal ResultMatrix_1D As Matrix_1D) As Matrix_1D

        ' Initialisierung der Matrizen
        Dim result_1D As New Matrix_1D(ResultMatrix_1D)
        ' Both inputs are copied, so the caller's matrices are left unchanged.
        Dim sourceNet As New Matrix_1D(SourceMatrix_1D)
        ' Eingabe prüfen
        If Not sourceNet.Rows = result_1D.Rows Or _
            Not sourceNet.Rows = sourceNet.Columns Then
            'Keine gültigen Matrizen
            Throw New Exception("Incompatible matrices!")
        End If
        ' Wechsel der Zeilen erforderlich?
        Dim spi, spimax, spalte As Integer
        Dim sp, maxwert, spa As Double
        ' alle Spalten durchlaufen
        For spalte = 1 To sourceNet.Columns
            ' Rows are swapped only when the diagonal entry is exactly zero, not to pick the
            ' largest pivot. The last row is never swapped.
            If sourceNet(spalte, spalte) = 0 _
                And spalte < sourceNet.Rows Then
                'Zeilen tauschen, um Diagonalelement auszuschalten
                maxwert = Double.NegativeInfinity
                ' suche max. Wert in der zu tauschenden Spalte
                For spi = spalte + 1 To sourceNet.Rows
                    ' maxwert starts at minus infinity, so the first candidate is always taken. A
                    ' swap therefore happens even when every candidate below is zero.
                    If Math.Abs(sourceNet(spi, spalte)) > maxwert Then
                        maxwert = Math.Abs(sourceNet(spi, spalte))
                        spimax = spi
                    End If
                Next
                ' getauscht wird, wenn max. Wert gefunden
                If spimax > 0 Then
                    ' The same swap is applied to both matrices so that the system stays
                    ' equivalent.
                    sourceNet.SwitchRows(spalte, spimax)
                    result_1D.SwitchRows(spalte, spimax)
                End If
            End If
            ' zeilen normieren
            If sourceNet(spalte, spalte) <> 0 Then
                ' Hauptdiagonale normalisieren
                sp = 1 / sourceNet(spalte, spalte)
                ' zeile walks columns here. The right-hand side is scaled only up to its own
                ' width.
                For zeile = 1 To sourceNet.Columns
                    sourceNet(spalte, zeile) *= sp
                    If zeile <= result_1D.Columns Then
                        result_1D(spalte, zeile) *= sp
                    End If
                Next
                ' Restliche Zeilen subtrahieren
                sp = sourceNet(spalte, spalte)
                For spi = spalte + 1 To sourceNet.Rows
                    spa = -sourceNet(spi, spalte) / sp
                    For zeile = 1 To sourceNet.Columns
                        sourceNet(spi, zeile) += sourceNet(spalte, zeile) * spa
                        If zeile <= result_1D.Columns Then
                            result_1D(spi, zeile) += result_1D(spalte, zeile) * spa
                        End If
                    Next
                Next
            End If
        Next

        'jetzt ist die Matrix in oberer Dreiecksform.
        ' die Lösung wird von unten nach oben berechnet

        For spalte = sourceNet.Columns To 1 Step -1
            ' This clears the entries above each pivot. It relies on each pivot being 1 from the
            ' forward pass; a column whose pivot stayed zero was never normalised.
            For spi = spalte - 1 To 1 Step -1
                spa = -sourceNet(spi, spalte)
                For zeile = 1 To sourceNet.Columns
                    ' alle Spalten muessen durchlaufen werden
                    sourceNet(spi, zeile) += spa * sourceNet(spalte, zeile)
                    If zeile <= result_1D.Columns Then
                        result_1D(spi, zeile) += spa * result_1D(spalte, zeile)
                    End If
                Next
            Next
        Next
        ' The transformed right-hand side is returned. For an identity input and a nonsingular
        ' source, that is the inverse.
        Return result_1D
    End Function
    ''' <summary>
    ''' Returns the string of a matrix with the rows and columns swapped.
    ''' </summary>
    ''' <param name="m">The Matrix.</param>
    ''' <param name="rowswap">The rowswap.</param>
    ''' <param name="colswap">The columnswap.</param>
    ''' <returns></returns>
    Private Shared Function GetMatrix_1DStringSwapped(ByRef m As Matrix_1D, ByVal rowswap As Integer(),
                                                   ByVal colswap As Integer()) As String
        ' This assumes a square matrix. Each permutation array holds 1-based indices, and Nothing
        ' means the natural order.
        Dim len As Integer = m.Rows
        Dim rs(len - 1) As Integer
        Dim cs(len - 1) As Integer
        If rowswap Is Nothing Then
            For i = 1 To len
                rs(i - 1) = i
            Next
        Else
            rs = rowswap
        End If

        If colswap Is Nothing Then
            For i = 1 To len
                cs(i - 1) = i
            Next
        Else
            cs = colswap
        End If

        Dim result As New Matrix_1D(m)
        For i = 1 To len
            For j = 1 To len
                ' Entry (i, j) of the output is taken from row rs(i) and column cs(j) of the
                ' source.
                result(i, j) = m(rs(i - 1), cs(j - 1))
            Next
        Next
        Return result.ToString()
    End Function
    ''' <summary>
    ''' Returns the inverse of a matrix using full pivot pricing.
    ''' </summary>
    ''' <param name="SourceMatrix_1D">The source matrix_1D.</param>
    ''' <param name="ResultMatrix_1D">The result matrix_1D.</param>
    ''' <returns>The inverse of the source matrix_1D.</returns>
    Public Shared Function GaussJordanFPP_Inverse(ByVal SourceMatrix_1D As Matrix_1D,
                                               ByVal ResultMatrix_1D As Matrix_1D) As Matrix_1D

        ' Initialisierung der Matrizen
        Dim res As New Matrix_1D(ResultMatrix_1D)
        Dim result1 As New Matrix_1D(ResultMatrix_1D)
        Dim source As New Matrix_1D(SourceMatrix_1D)
        ' Eingabe prüfen
        If source.Rows <> res.Rows OrElse
            source.Columns <> result1.Columns OrElse
            source.Rows <> source.Columns Then
            'Keine gültigen Matrizen
            Throw New Exception("Incompatible matrices!")
        End If
        ' Full pivoting swaps index entries instead of moving data. columnHelper is used as the
        ' row index and rowHelper as the column index into source.
        Dim columnHelper(source.Rows - 1), rowHelper(source.Rows - 1) As Integer
        For r = 1 To source.Rows
            columnHelper(r - 1) = r
            rowHelper(r - 1) = r
        Next
        Dim tempRowInteger As Integer = 0
        For k = 1 To source.Rows
            ' Finden von Pivot Indexen
            Dim pivot As Double = Math.Abs(source(columnHelper(k - 1), rowHelper(k - 1)))
            Dim pivotr As Integer = k
            Dim pivotc As Integer = k
            Dim swapped As Boolean = False
            For r = k To source.Rows
                For c = k To source.Rows
                    Dim testpivot As Double = Math.Abs(source(
                                                       columnHelper(r - 1), rowHelper(c - 1)))
                    If (pivot < testpivot) Then
                        swapped = True
                        pivot = testpivot
                        pivotr = r
                        pivotc = c
                    End If
                Next
            Next
            If swapped Then
                'Swap Pivot Row with current row
                If pivotr <> k Then
                    tempRowInteger = columnHelper(pivotr - 1)
                    columnHelper(pivotr - 1) = columnHelper(k - 1)
                    columnHelper(k - 1) = tempRowInteger
                End If
                'swap pivot column with current column
                If (pivotc <> k) Then
                    tempRowInteger = rowHelper(pivotc - 1)
                    rowHelper(pivotc - 1) = rowHelper(k - 1)
                    rowHelper(k - 1) = tempRowInteger
                End If
            End If
            ' After a full search, an exactly zero pivot means the whole remaining submatrix is
            ' zero.
            If source(columnHelper(k - 1), rowHelper(k - 1)) = 0 Then
                Throw New Exception("Singular Matrix_1D!")
            End If
            Dim pivotInverse As Double = 1 / source(
                                                   columnHelper(k - 1), rowHelper(k - 1))
            'modify pivot row and current row
            source(columnHelper(k - 1), rowHelper(k - 1)) = 1
            ' Entries left of column k in the pivot row are already zero, so scaling starts at k +
            ' 1. The pivot itself is set to exactly 1 above.
            For j = k + 1 To source.Rows
                source(columnHelper(k - 1), rowHelper(j - 1)) *= pivotInverse
            Next
            For j = 1 To source.Rows
                res(columnHelper(k - 1), j) *= pivotInverse
            Next
            For i = k + 1 To source.Rows
                Dim currentRowMultiplier As Double = source(
                                                       columnHelper(i - 1), rowHelper(k - 1))
                For j = k To source.Rows
                    source(columnHelper(i - 1), rowHelper(j - 1)) -= source(
                                                           columnHelper(k - 1), rowHelper(j - 1)) * currentRowMultiplier
                Next
                For j = 1 To res.Columns
                    res(columnHelper(i - 1), j) -= res(columnHelper(k - 1), j) *
                                                           currentRowMultiplier
                Next
            Next
        Next
        ' Back substitution divides by the pivot, which is 1 after the forward pass.
        For i = source.Rows To 1 Step -1
            For j = i - 1 To 1 Step -1
                Dim multiplyer As Double = source(
                                                   columnHelper(j - 1), rowHelper(i - 1)) / source(
                                                   columnHelper(i - 1), rowHelper(i - 1))
                source(columnHelper(j - 1), rowHelper(i - 1)) -= source(
                                                          columnHelper(i - 1), rowHelper(i - 1)) * multiplyer
                For k = 1 To res.Columns
                    res(columnHelper(j - 1), k) -= res(columnHelper(i - 1), k) *
                                                            multiplyer
                Next
            Next
        Next

        ' AHelper is the inverse of the column permutation. For example, rowHelper = {2, 3, 1}
        ' gives AHelper = {3, 1, 2}.
        Dim AHelper(rowHelper.Count() - 1) As Integer
        For i = 0 To rowHelper.Count() - 1
            AHelper(rowHelper(i) - 1) = i + 1
        Next

        Dim resultaInverse As New Matrix_1D(result1.Rows, res.Columns)
        For i = 1 To resultaInverse.Columns
            For j = 1 To resultaInverse.Rows
                ' A column swap in the source becomes a row swap in the inverse. Both permutations
                ' are undone here when the rows of res are gathered.
                resultaInverse(j, i) = res(columnHelper(AHelper(
                                           j - 1) - 1), i)
            Next
        Next
        Return resultaInverse
    End Function
    ''' <summary>
    ''' Gauss-Jordan-Algorithmus
    ''' </summary>
    ''' <param name="SourceMatrix_1D">The source matrix_1D.</param>
    ''' <returns>The remaining result after the gauss operation</returns>
    Public Shared Function Gauss(ByVal SourceMatrix_1D As Matrix_1D) As Matrix_1D

        ' Initialisierung der Matrizen
        Dim sourceNet As New Matrix_1D(SourceMatrix_1D)
        Dim vz As Integer = 1
        Dim result As New Matrix_1D(SourceMatrix_1D.Rows, _
                                 SourceMatrix_1D.Columns)

        ' Wechsel der Zeilen erforderlich?
        Dim spi, spimax As Integer
        Dim sp, maxwert, spa As Double
        ' alle Spalten durchlaufen. A column without a pivot moves on to the next column but keeps
        ' the row r, so singular matrices reach row echelon form.
        Dim r As Integer = 1
        For spalte = 1 To sourceNet.Columns
            If r > sourceNet.Rows Then Exit For
            If sourceNet(r, spalte) = 0 _
                And r < sourceNet.Rows Then
                'Zeilen tauschen, um Diagonalelement auszuschalten
                maxwert = Double.NegativeInfinity
                ' suche max. Wert in der zu tauschenden Spalte
                For spi = r + 1 To sourceNet.Rows
                    If Math.Abs(sourceNet(spi, spalte)) > maxwert Then
                        maxwert = Math.Abs(sourceNet(spi, spalte))
                        spimax = spi
                    End If
                Next
                ' getauscht wird, wenn max. Wert gefunden
                sourceNet.SwitchRows(r, spimax)
                vz *= -1
            End If
            ' zeilen normieren
            If sourceNet(r, spalte) <> 0 Then
                ' Hauptdiagonale normalisieren
                sp = sourceNet(r, spalte)
                For spi = r + 1 To sourceNet.Rows
                    spa = -sourceNet(spi, spalte) / sp
                    result(spi, spalte) = -spa
                    For zeile = 1 To sourceNet.Columns
                        sourceNet(spi, zeile) += sourceNet(r, zeile) * spa
                    Next
                Next
                r += 1
            End If
        Next

        Return sourceNet

    End Function
    ''' <summary>
    ''' Calculates the determinant of a matrix
    ''' </summary>
    ''' <param name="sourceMatrix_1D">The source matrix_1D.</param>
    ''' <returns>The determinant</returns>
    Public Shared Function GetDet(ByVal sourceMatrix_1D As Matrix_1D) As Double
        ' Initialisierung der Matrizen
        Dim sourceNet As New Matrix_1D(sourceMatrix_1D)
        If sourceNet.Rows <> sourceNet.Columns Then
            'Keine gültigen Matrizen
            Throw New Exception("Incompatible matrices!")
        End If
        ' Each row swap negates the determinant, and vz collects those sign flips. Adding a
        ' multiple of one row to another leaves the determinant unchanged.
        Dim vz As Integer = 1
        ' Wechsel der Zeilen erforderlich?
        Dim spi, spimax As Integer
        Dim maxwert As Double
        ' alle Spalten durchlaufen
        For spalte = 1 To sourceNet.Columns
            If sourceNet(spalte, spalte) = 0 _
                And spalte < sourceNet.Rows Then
                'Zeilen tauschen, um Diagonalelement auszuschalten
                maxwert = Double.NegativeInfinity
                ' suche max. Wert in der zu tauschenden Spalte
                For spi = spalte + 1 To sourceNet.Rows
                    If Math.Abs(sourceNet(spi, spalte)) > maxwert Then
                        maxwert = Math.Abs(sourceNet(spi, spalte))
                        spimax = spi
                    End If
                Next
                ' getauscht wird, wenn max. Wert gefunden
                If spimax > 0 Then
                    sourceNet.SwitchRows(spalte, spimax)
                    vz *= -1
                End If
            End If
            ' zeilen normieren
            If sourceNet(spalte, spalte) <> 0 Then
                ' Hauptdiagonale normalisieren
                Dim sp As Double = sourceNet(spalte, spalte)
                ' Restliche Zeilen subtrahieren
                Dim spa As Double
                For spi = spalte + 1 To sourceNet.Rows
                    spa = -sourceNet(spi, spalte) / sp
                    For zeile = 1 To sourceNet.Columns
                        ' alle Spalten muessen durchlaufen werden
                        sourceNet(spi, zeile) += sourceNet(spalte, zeile) * spa
                    Next
                Next
            End If
        Next

        ' jetzt ist die Matrix in Dreiecksform
        Dim result As Double = sourceNet(1, 1)
        For i = 2 To sourceNet.Columns
            result *= sourceNet(i, i)
        Next
        Return result * vz
    End Function

    ''' <summary>
    ''' Gets the inverse of a matrix
    ''' </summary>
    ''' <param name="SourceMatrix_1D">The source matrix_1D.</param>
    ''' <returns>The inverse of the source matrix_1D.</returns>
    Public Shared Function Inverse(ByVal SourceMatrix_1D As Matrix_1D) As Matrix_1D
        'It is considered better practice to calculate pseudoinverse over seting determinant zero to small value
        If SourceMatrix_1D.Determinant = 0.0 Then Return PseudoInverse(SourceMatrix_1D)
        ' erstellen eienr Einheitsmatrix_1D
        Dim Resultmatrix_1D As New Matrix_1D(SourceMatrix_1D.Rows, SourceMatrix_1D.Columns)
        ' The right-hand side is the identity, so the solved result is the inverse.
        For i = 1 To Math.Min(Resultmatrix_1D.Columns, Resultmatrix_1D.Rows)
            Resultmatrix_1D(i, i) = 1.0
        Next
        Return GaussJordan(SourceMatrix_1D, Resultmatrix_1D)
    End Function
    ''' <summary>
    ''' Represents a result from an LU-Decomposition
    ''' </summary>
    Public Structure LUDecompositionResult
        ''' <summary>
        ''' Matrix U
        ''' </summary>
        ''' <remarks></remarks>
        Dim U As Matrix_1D
        ''' <summary>
        ''' Matrix L
        ''' </summary>
        ''' <remarks></remarks>
        Dim L As Matrix_1D
        ''' <summary>
        ''' Row permutation of the source matrix: L * U = P * A
        ''' </summary>
        Dim P As Matrix_1D
    End Structure
    ''' <summary>
    ''' Performs an LU-Decomposition of a matrix
    ''' </summary>
    ''' <param name="SourceMatrix_1D">The source matrix_1D.</param>
    ''' <returns>The result of the decomposition</returns>
    Public Shared Function LUDecomposition(ByVal SourceMatrix_1D As Matrix_1D) As LUDecompositionResult
        ' Initialisierung der Matrizen
        Dim sourceNet As New Matrix_1D(SourceMatrix_1D)
        If sourceNet.Rows <> sourceNet.Columns Then
            'Keine gültigen Matrizen
            Throw New Exception("Incompatible matrices!")
        End If
        Dim vz As Integer = 1
        Dim result As New Matrix_1D(SourceMatrix_1D.Rows, _
                                 SourceMatrix_1D.Columns)
        Dim perm As Matrix_1D = GetIdentityMatrix_1D(SourceMatrix_1D.Rows)

        ' Wechsel der Zeilen erforderlich?
        Dim spi, spimax As Integer
        Dim sp, maxwert As Double
        ' alle Spalten durchlaufen
        For spalte = 1 To sourceNet.Columns
            If sourceNet(spalte, spalte) = 0 _
                And spalte < sourceNet.Rows Then
                'Zeilen tauschen, um Diagonalelement auszuschalten
                maxwert = Double.NegativeInfinity
                ' suche max. Wert in der zu tauschenden Spalte
                For spi = spalte + 1 To sourceNet.Rows
                    If Math.Abs(sourceNet(spi, spalte)) > maxwert Then
                        maxwert = Math.Abs(sourceNet(spi, spalte))
                        spimax = spi
                    End If
                Next
                ' getauscht wird, wenn max. Wert gefunden
                If spimax > 0 Then
                    sourceNet.SwitchRows(spalte, spimax)
                    result.SwitchRows(spalte, spimax)
                    perm.SwitchRows(spalte, spimax)
                    vz *= -1
                End If
            End If
            ' zeilen normieren
            If sourceNet(spalte, spalte) <> 0 Then
                ' Hauptdiagonale normalisieren
                sp = sourceNet(spalte, spalte)
                ' Restliche Zeilen subtrahieren
                Dim spa As Double
                For spi = spalte + 1 To sourceNet.Rows
                    spa = -sourceNet(spi, spalte) / sp
                    ' The negated multiplier is stored below the diagonal of L.
                    result(spi, spalte) = -spa
                    For zeile = 1 To sourceNet.Columns
                        ' alle Spalten muessen durchlaufen werden
                        sourceNet(spi, zeile) += sourceNet(spalte, zeile) * spa
                    Next
                Next
            End If
        Next

        ' L gets a unit diagonal.
        For i = 1 To result.Rows
            result(i, i) = 1.0
        Next
        ' Only the upper triangle is copied into U, so elimination residues below the diagonal are
        ' dropped.
        Dim res As New Matrix_1D(sourceNet.Rows, sourceNet.Columns)
        For i = 1 To res.Rows
            For j = i To res.Columns
                res(i, j) = sourceNet(i, j)
            Next
        Next

        Dim lu As LUDecompositionResult
        lu.L = result
        lu.U = res
        lu.P = perm
        Return lu
    End Function

    ''' <summary>
    ''' Gets the pseudoinverse of a matrix
    ''' </summary>
    ''' <param name="SourceMatrix_1D">The source matrix</param>
    ''' <returns>The pseudoinverse</returns>
    Public Shared Function PseudoInverse(ByVal SourceMatrix_1D As Matrix_1D) As Matrix_1D
        ' This mirrors the test in Inverse. A nonzero determinant goes to Inverse and a zero one
        ' stays here, so the two functions never call each other back and forth on the same
        ' matrix.
        If SourceMatrix_1D.Rows = SourceMatrix_1D.Columns AndAlso SourceMatrix_1D.Determinant <> 0.0 Then Return Inverse(SourceMatrix_1D)
        Dim m As Matrix_1D = Transpose(SourceMatrix_1D)

        ' This computes (Aᵀ·A + eps·I)⁻¹·Aᵀ. The small shift on the diagonal makes Aᵀ·A invertible
        ' while keeping the result close to the pseudoinverse.
        Dim eps As Double = 0.00000002
        Dim result As Matrix_1D = m * SourceMatrix_1D + eps * GetIdentityMatrix_1D(SourceMatrix_1D.Columns)
        ' If even the shifted matrix tests exactly singular, an identity of size Columns is
        ' returned instead.
        If result.Determinant = 0 Then
            Return GetIdentityMatrix_1D(result.Columns)
        End If

        Dim Resultmatrix_1D As New Matrix_1D(result.Rows, result.Columns)
        For i = 1 To Math.Min(Resultmatrix_1D.Columns, Resultmatrix_1D.Rows)
            Resultmatrix_1D(i, i) = 1.0
        Next
        ' The result has Columns rows and Rows columns, the shape of the transposed source.
        Return GaussJordan(result, Resultmatrix_1D) * m
    End Function
    ''' <summary>
    ''' The argument is the size of the square matrix. A value of 0 gives an empty matrix.
    ''' </summary>
    Public Shared Function GetIdentityMatrix_1D(rank As Integer) As Matrix_1D
        Dim m As New Matrix_1D(rank, rank)
        For c = 1 To m.Columns
            m(c, c) = 1.0
        Next
        Return m
    End Function
    ''' <summary>
    ''' Gets the determinant of the matrix
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Determinant As Double
        Get
            Dim Det As Double
            ' The determinant is recomputed only after a write since the last read. Constructors
            ' and SetValues set the flag, so the first read always computes.
            If detchanged Then
                Det = GetDet(Me)
            Else
                Det = lastdet
            End If
            lastdet = Det
            detchanged = False
            Return Det
        End Get
    End Property

    Private lastdet As Double
    Private detchanged As Boolean
End Class

End Namespace
