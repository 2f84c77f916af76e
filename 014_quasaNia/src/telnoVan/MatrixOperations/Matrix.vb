Imports System.Globalization
Imports quasaNia.GeneralTools.modGeneralTools
Imports System.Text.RegularExpressions
Imports quasaNia.telnoVan.MatrixOperations

Namespace telnoVan.MatrixOperations
''' <summary>
''' Mit dieser Klasse kann man das Matrixrechnen durchführen: Zeug wie nxm Matrizen anlegen 
''' Matrizen addieren, subtrahieren, multiplizieren das Skalarprodukt feststellen Die Determinante
''' ausrechnen Den Rang ausrechnen Die Konditionszahl ausrechnen ...
''' </summary>
''' <remarks>
''' </remarks>
Public Class Matrix
    'Intern wird die Matrix als Array von Arrays von Double-werte gespeichert
    'erste dimension als Zeilen und die zweite als Spalten
    Dim mvalues As Double()()


    ''' <summary>
    ''' Hier wird Rang (die Rank) der Matrix ermittelt Dazu wird eine Gauss-Operation 
    ''' mit einer temporären Matrix aufgerufen. Danach wird geprüft, ob es nur Nullzeilen gibt.
    ''' Das kann zwar nicht vorkommen (außer mehr Zeilen als spalten) ziehen das doch die Anzahl 
    ''' der Nullzeilen vom hochzählenden Rang ab
    ''' </summary>
    ''' <value>An integer value containing the rank of the matrix.</value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public ReadOnly Property Rank() As Integer
        Get
            ' Counts the rows that are not exactly zero after elimination, so values left tiny by
            ' rounding still count. Example: {{1,2},{2,4}} reduces to {{1,2},{0,0}}, which gives
            ' rank 1.
            Dim MatTmp As Matrix = Matrix.Gauss(Me)
            Dim Lines As Integer
            Dim ZeilenKorr As Integer
            For Lines = 1 To MatTmp.Rows
                Dim LineIsNull = True
                Dim spalten As Integer
                For spalten = 1 To MatTmp.Columns
                    If MatTmp.Values(Lines, spalten) <> 0 Then
                        LineIsNull = False
                    End If
                Next
                If LineIsNull Then
                    ZeilenKorr += 1
                End If
            Next
            Return MatTmp.Rows - ZeilenKorr
        End Get
    End Property




    ''' <summary>
    ''' Liefert den größten Wert der Matrix
    ''' </summary>
    Public ReadOnly Property Max() As Double
        Get
            ' Takes each row's maximum, then the largest of those. An empty matrix makes
            ' Enumerable.Max throw.
            Return mvalues.Select(Function(a) a.Max).Max
        End Get
    End Property


    ''' <summary>
    ''' Liefert den kleinsten Wert der Matrix
    ''' </summary>
    Public ReadOnly Property Min() As Double
        Get
            Return mvalues.Select(Function(a) a.Min).Min
        End Get
    End Property
    ''' <summary>
    ''' Indices are 1-based; Values(1, 1) is mvalues(0)(0).
    ''' </summary>
    Default Public Property Values(ByVal Row As Integer, ByVal Column As Integer) As Double
        Get
            Return mvalues(Row - 1)(Column - 1)
        End Get
        Set(ByVal value As Double)
            mvalues(Row - 1)(Column - 1) = value
            ' Any write marks the cached determinant as stale.
            detchanged = True
        End Set
    End Property

    ''' <summary>
    ''' Liefert oder setzt den/die Wert(e) einer herausgegriffenen Zeile als Vektor.
    ''' </summary>
    ''' <param name="index">Zeilennummer</param>
    ''' <returns>Vektor (Array of Double)</returns>
    ''' <remarks>Beim Setzen werden höchstens so viele Werte übernommen, wie die Matrix Spalten hat.</remarks>
    Public Property MatrixRow(index As Integer) As Double()
        Get
            Dim res = New Double(Columns - 1) {}
            For n As Integer = 0 To Columns - 1
                res(n) = Values(index, n + 1)
            Next
            Return res
        End Get
        Set(value As Double())
            ' A shorter array changes only the leading entries, and extra values are ignored.
            For n As Integer = 0 To Math.Min(Columns, value.Length) - 1
                Values(index, n + 1) = value(n)
            Next
        End Set
    End Property

    ''' <summary>
    ''' Liefert oder setzt den/die Wert(e) einer herausgegriffenen Spalte als Vektor.
    ''' </summary>
    ''' <param name="index">Spaltennummer</param>
    ''' <returns>Vektor (Array of Double)</returns>
    ''' <remarks>Beim Setzen werden höchstens so viele Werte übernommen, wie die Matrix Zeilen hat.</remarks>
    Public Property MatrixColumn(index As Integer) As Double()
        Get
            Dim res = New Double(Rows - 1) {}
            For n As Integer = 0 To Rows - 1
                res(n) = Values(n + 1, index)
            Next
            Return res
        End Get
        Set(value As Double())
            For n As Integer = 0 To Math.Min(Rows, value.Length) - 1
                Values(n + 1, index) = value(n)
            Next
        End Set
    End Property

    Public Sub New(ByVal RowCount As Integer, ByVal ColumnCount As Integer)
        ReDim mvalues(RowCount - 1)
        For i As Integer = 0 To RowCount - 1
            ReDim mvalues(i)(ColumnCount - 1)
        Next
        detchanged = True
    End Sub

    Public Sub New(ByVal m As Matrix)
        ReDim mvalues(m.Rows - 1)
        For i As Integer = 0 To m.Rows - 1
            ReDim mvalues(i)(m.Columns - 1)
            ' Columns here reads the new matrix's first row, which is already sized when i = 0.
            For j As Integer = 0 To Columns - 1
                mvalues(i)(j) = m(i + 1, j + 1)
            Next
        Next
        detchanged = True
    End Sub

    Public Function Transpose() As Matrix
        Return Matrix.Transpose(Me)
    End Function


    ''' <summary>
    ''' Keeps the caller's array itself, so later changes to that array appear in this matrix.
    ''' Columns reads only the first row, so all rows are expected to have that length.
    ''' </summary>
    Public Sub New(ByVal StartValues As Double()())
        mvalues = StartValues
        detchanged = True
    End Sub

    Public Sub New(ByVal StartValues As Double(,))
        Dim dim1, dim2 As Integer
        ' GetUpperBound returns the last index, so dim1 and dim2 are the counts minus one.
        dim1 = StartValues.GetUpperBound(0) : dim2 = StartValues.GetUpperBound(1)
        ReDim mvalues(dim1)
        For i As Integer = 0 To dim1
            ReDim mvalues(i)(dim2)
            For n As Integer = 0 To dim2
                mvalues(i)(n) = StartValues(i, n)
            Next
        Next
        detchanged = True
    End Sub

    ''' <summary>
    ''' Erzeugt eine Diagonalmatrix
    ''' </summary>
    Public Sub New(ByVal StartValues As Double())
        ' Builds an n×n matrix from n values; for example, {2,3} gives {{2,0},{0,3}}.
        ReDim mvalues(StartValues.GetUpperBound(0))
        For i As Integer = 0 To Rows - 1
            ReDim mvalues(i)(StartValues.GetUpperBound(0))
            For n As Integer = 0 To Columns - 1
                If n <> i Then mvalues(i)(n) = 0 Else mvalues(i)(n) = StartValues(i)
            Next
        Next
        detchanged = True
    End Sub

    Public ReadOnly Property Rows() As Integer
        Get
            Return mvalues.GetUpperBound(0) + 1
        End Get
    End Property
    Public ReadOnly Property Columns() As Integer
        Get
            If mvalues Is Nothing OrElse mvalues.Length = 0 Then Return 0
            ' The column count comes from the first row only.
            Return mvalues(0).GetUpperBound(0) + 1
        End Get
    End Property

    Private lastdet As Double
    Private detchanged As Boolean

    ''' <summary>
    ''' Dient zur Ermittlung der Determinante einer Matrix. 
    ''' </summary>
    ''' <remarks> Da die Ermittlung der Determinante aufwändig ist wird, der Wert just-in-time Berechnet
    ''' sobald die Werte verändert wurden und dann im Speicher gehalten um bei wiederholung des Berechnens 
    ''' die Determinante nicht wieder neu berechnen zu müssen.
    ''' </remarks>
    Public ReadOnly Property Determinant() As Double
        Get
            ' The cached value is valid only while detchanged is False. Values, SwitchRows,
            ' SwitchColumns, SetValues and every constructor set it to True. Writes made directly
            ' into an array handed to the constructor or to SetValues do not.
            Dim det As Double
            If detchanged Then
                det = Matrix.GetDet(Me)
            Else
                det = lastdet
            End If
            lastdet = det
            detchanged = False
            Return det
        End Get
    End Property

    ''' <summary>
    ''' Pseudo inverse der Matrix nach Moore-Penrose
    ''' </summary>
    ''' <returns>Pseudo-inverse der Matrix</returns>
    ''' <remarks></remarks>
    Private Function MoorePenrose() As Matrix
        Dim sing As New SingularValueDecomposition(Me)
        ' A failed decomposition returns Nothing, which PseudoInverse and Inverse pass on to their
        ' callers.
        If sing.Failed Then Return Nothing
        Dim U = sing.Result_U
        Dim V = sing.Result_V
        Dim S = sing.Result_S

        ' pS has this matrix's shape, so its transpose has the swapped shape and carries the
        ' reciprocal singular values on its diagonal.
        Dim pS = New Matrix(Rows, Columns)
        For i = 1 To Math.Min(pS.Rows, pS.Columns)
            ' Singular values at or below 1e-14 count as zero, so their reciprocals cannot blow
            ' up. This is what lets singular and non-square inputs produce a result.
            If S(i, i) > 10 ^ -14 Then
                pS(i, i) = 1 / S(i, i)
            Else
                pS(i, i) = 0
            End If
        Next
        Return V * Matrix.Transpose(pS) * Matrix.Transpose(U)
    End Function

    ''' <summary>
    ''' Stores the given array itself, as the array constructor does.
    ''' </summary>
    Public Sub SetValues(ByVal values As Double()())
        mvalues = values
        detchanged = True
    End Sub
    Public Shared Operator +(ByVal m1 As Matrix, ByVal m2 As Matrix) As Matrix
        If m1.Rows <> m2.Rows OrElse m1.Columns <> m2.Columns Then Throw New Exception("Invalid matrices.")
        Dim m As New Matrix(m1.Rows, m1.Columns)
        For i As Integer = 1 To m1.Rows
            For n As Integer = 1 To m1.Columns
                m(i, n) = m1(i, n) + m2(i, n)
            Next
        Next
        Return m
    End Operator

    Public Shared Operator -(ByVal m1 As Matrix, ByVal m2 As Matrix) As Matrix
        If m1.Rows <> m2.Rows OrElse m1.Columns <> m2.Columns Then Throw New Exception("Invalid matrices.")
        Dim m As New Matrix(m1.Rows, m1.Columns)
        For i As Integer = 1 To m1.Rows
            For n As Integer = 1 To m1.Columns
                m(i, n) = m1(i, n) - m2(i, n)
            Next
        Next
        Return m
    End Operator

    Public Shared Operator *(ByVal m1 As Matrix, ByVal scalar As Double) As Matrix
        Dim m As New Matrix(m1.Rows, m1.Columns)
        For i As Integer = 1 To m1.Columns
            For n As Integer = 1 To m1.Rows
                m(n, i) = m1(n, i) * scalar
            Next
        Next
        Return m
    End Operator

    Public Shared Operator *(ByVal scalar As Double, ByVal m1 As Matrix) As Matrix
        Return m1 * scalar
    End Operator

    Private Shared Function ScalarProdukt(ByVal m1 As Matrix, ByVal m2 As Matrix) As Double
        Dim res As Double = 0
        Dim i As Integer
        ' Uses only the first column and runs over m1's rows, so m2 needs at least as many rows.
        For i = 1 To m1.Rows
            res += m1(i, 1) * m2(i, 1)
        Next
        Return res
    End Function

    Public Shared Function CrossProduct(ByVal m1 As Matrix, ByVal m2 As Matrix) As Matrix
        If m1.Columns > 1 OrElse m2.Columns > 1 Then Throw New Exception("Incompatible Matrices! Only 1 Column is allowed")
        If m1.Rows <> 3 OrElse m2.Rows <> 3 Then Throw New Exception("Incompatible Matrices! 3 Rows required")

        Dim erg As Matrix = New Matrix(3, 1)

        ' Example: (1,0,0) x (0,1,0) gives (0,0,1).
        erg(1, 1) = m1(2, 1) * m2(3, 1) - m1(3, 1) * m2(2, 1)
        erg(2, 1) = m1(3, 1) * m2(1, 1) - m1(1, 1) * m2(3, 1)
        erg(3, 1) = m1(1, 1) * m2(2, 1) - m1(2, 1) * m2(1, 1)

        Return erg
    End Function

    ''' <summary>
    ''' start and ende are 0-based inclusive row bounds of m1, shifted here to the 1-based indexer.
    ''' Each returned array is one result row of length m2.Columns.
    ''' </summary>
    Private Shared Function MultiplyParts(ByVal m1 As Matrix, ByVal m2 As Matrix, ByVal start As Integer, ByVal ende As Integer) As List(Of Double())
        'multiplizieren ihr HünErchen
        start += 1
        ende += 1


        Dim res As New List(Of Double())
        For i As Integer = start To ende

            Dim line = New Double(m2.Columns - 1) {}
            For j As Integer = 1 To m2.Columns
                Dim sum As Double = 0
                For k As Integer = 1 To m1.Columns
                    sum += m1(i, k) * m2(k, j)
                Next
                line(j - 1) = sum
            Next
            res.Add(line)
        Next
        Return res
    End Function

    Private Shared Function MultiplyParallel(ByVal m1 As Matrix, ByVal m2 As Matrix, ByVal threads As Integer) As Matrix
        'Multiply-Parts durch paralelisierung durchzuführen
        'dazu wird eine unterteilung der memory-erawartungsdaten in n teile getätigt und entsprechend 
        'der multiplikation zugeführt. Der letzte Teil übernimmt die restlichen Zeilen, die Ergebnisse
        'werden anschließend der Reihe nach in die Ergebnis-Matrix geschrieben.
        Dim slices As Integer = threads
        ' Sized one larger than needed; only indices 0 to slices - 1 are filled and read.
        Dim tasks(slices) As Task(Of List(Of Double()))
        ' stride is the row count of every slice but the last, rounded down, and the last slice
        ' takes the remainder. Example: 10 rows on 3 threads give rows 0–2, 3–5 and 6–9.
        Dim stride As Integer = CInt(Int(m1.Rows / slices))
        For i As Integer = 0 To slices - 2
            tasks(i) = Task(Of List(Of Double())).Factory.StartNew(Function() MultiplyParts(m1, m2, i * stride, i * stride + stride - 1))
        Next
        ' With threads = 1 the loop above does not run, and this single task computes every row.
        tasks(slices - 1) = Task(Of List(Of Double())).Factory.StartNew(Function() MultiplyParts(m1, m2, (slices - 1) * stride, m1.Rows - 1))
        Dim erg As New Matrix(m1.Rows, m2.Columns)
        Dim counter = 1
        ' Reading Result blocks until each task ends. Slices are copied in order, so counter walks
        ' the result rows from top to bottom.
        For i = 0 To slices - 1

            For j = 0 To tasks(i).Result.Count - 1
                For k = 0 To tasks(i).Result(j).Count - 1

                    erg(counter, k + 1) = tasks(i).Result(j)(k)
                Next
                counter += 1
            Next

        Next
        Return erg
    End Function


    Public Shared Operator *(ByVal m1 As Matrix, ByVal m2 As Matrix) As Matrix
        If m1.Columns <> m2.Rows Then
            Throw New Exception("Invalid matrices.")
        End If
        'multiplizieren ihr HünErchen
        Dim m As Matrix = New Matrix(m1.Rows, m2.Columns)

        For i As Integer = 1 To m.Columns
            For j As Integer = 1 To m.Rows
                Dim sum As Double = 0
                For n As Integer = 1 To m1.Columns
                    sum += m1(j, n) * m2(n, i)
                Next
                m(j, i) = sum
            Next
        Next
        Return m
    End Operator

    ''' <summary>
    ''' Liefert eine Matrix, die durch die Diagonale der zweiten Matrix skaliert wurde
    ''' </summary>
    Public Shared Function MultiplyDiagonal(ByVal m1 As Matrix, ByVal m2 As Matrix) As Matrix

        If m1.Columns <> m2.Rows Then
            Throw New Exception("Invalid matrices.")
        End If

        If m2.Columns <> m2.Rows Then
            Throw New Exception("Invalid matrices.")
        End If

        'multiplizieren ihr HünErchen
        Dim m As Matrix = New Matrix(m1.Rows, m1.Columns)

        For i As Integer = 1 To m.Columns
            For j As Integer = 1 To m.Rows
                ' Only the diagonal of m2 is read: column i of m1 is scaled by m2(i,i), and
                ' off-diagonal entries are ignored. Example: {{1,2}} with diagonal (3,4) gives
                ' {{3,8}}.
                m(j, i) = m1(j, i) * m2(i, i)
            Next
        Next
        Return m
    End Function

    Public Shared Function Transpose(ByVal m As Matrix) As Matrix
        Dim r As Matrix = New Matrix(m.Columns, m.Rows)
        For i As Integer = 1 To r.Columns
            For j As Integer = 1 To r.Rows
                r(j, i) = m(i, j)
            Next
        Next
        Return r
    End Function

    Public Function ToMathematica() As String
        ' The initial capacity assumes about 15 characters per value and only affects allocation.
        Dim sb As New Text.StringBuilder("{", Rows * Columns * 15)
        For lines = 1 To Rows
            sb.Append("{")
            For spalte = 1 To Columns
                sb.Append(Values(lines, spalte).ToString(CultureInfo.InvariantCulture))
                If spalte < Columns Then sb.Append(",")
            Next
            sb.Append("}")
            If lines < Rows Then sb.Append(",")
        Next
        sb.Append("}")
        ' Turns exponent notation into Mathematica form; for example, "1.5E-20" becomes
        ' "1.5*10^-20".
        Return sb.Replace("E", "*10^").ToString
    End Function

    Public Shared Function FromMathematica(ByVal mat As String) As Matrix
        'Removing Spaces from String:

        mat = mat.Replace(" ", "")

        ' A row is a brace group of plain numbers only. The outer braces never match because they
        ' enclose other braces. Example: "{{1,2},{3,4}}" yields rows "{1,2}" and "{3,4}".
        Dim reLine As New Regex("{(?:(?:\+|-)?\d+(?:\.\d+)?(?:[eE][\+-]?\d+)?,?)+}")
        Dim reWert As New Regex("(?:\+|-)?\d+(?:\.\d+)?(?:[eE][\+-]?\d+)?")


        Dim reCol As MatchCollection = reLine.Matches(mat)
        Dim Lines As Integer = reCol.Count
        ' The column count comes from the first row. A later row with more values fails at the
        ' indexer, and one with fewer leaves zeros. If no row matches, reCol(0) throws.
        Dim Spaltenc As Integer = reWert.Matches(reCol(0).Value).Count
        Dim res As New Matrix(Lines, Spaltenc)
        For l = 1 To Lines
            Dim colWvalue = reWert.Matches(reCol(l - 1).Value)
            Dim Column As New List(Of Double)
            For wert = 0 To colWvalue.Count - 1
                Dim wvalue As Double
                If Not Double.TryParse(colWvalue(wert).Value, NumberStyles.Float, CultureInfo.InvariantCulture, wvalue) Then
                    Return Nothing
                End If
                res(l, wert + 1) = wvalue
            Next
        Next
        Return res
    End Function

    Public Function ToTableString() As String
        Dim sb As New Text.StringBuilder
        Dim Rowz = Rows
        Dim Columnz = Columns
        For i As Integer = 1 To Rowz
            If i > 1 Then sb.Append(vbNewLine)
            For j As Integer = 1 To Columnz
                If j > 1 Then sb.Append(" | ")
                ' G5 keeps five significant digits; for example, 3.14159265 becomes 3.1416.
                sb.Append(Me.Values(i, j).ToString("G5", CultureInfo.InvariantCulture))
            Next
        Next
        Return sb.ToString
    End Function

    Public Overrides Function ToString() As String
        Return String.Format("Matrix [{0} x {1}]", Me.Rows, Me.Columns)
    End Function
    ''' <summary>
    ''' Gibt die Norm der Matrix zurück
    ''' </summary>
    Public ReadOnly Property Norm As Double
        Get
            ' Frobenius norm, the root of the sum of squares; for example, {{3,4}} gives 5.
            Dim sum As Double = 0
            For i As Integer = 1 To Me.Rows
                For j As Integer = 1 To Me.Columns
                    sum += Values(i, j) ^ 2
                Next
            Next

            Return sum ^ 0.5
        End Get
    End Property

    ''' <summary>
    ''' Gibt die Summe der Diagonalelemente zurück
    ''' </summary>
    Public ReadOnly Property Trace As Double
        Get
            If Not Me.Rows = Me.Columns Then Throw New InvalidOperationException("Matrix must be square for a trace")
            Dim sum As Double = 0
            For i As Integer = 1 To Rows
                sum += Me.Values(i, i)
            Next
            Return sum
        End Get
    End Property

    Public Sub SwitchRows(ByVal Row1 As Integer, ByVal Row2 As Integer)
        Dim i As Integer
        For i = 1 To Columns
            Dim tmp As Double = Values(Row1, i)
            Values(Row1, i) = Values(Row2, i)
            Values(Row2, i) = tmp
        Next
        detchanged = True
    End Sub
    ''' <summary>
    ''' Tauscht zwei Spalten der Matrix
    ''' </summary>
    ''' <param name="Column1">Spaltennummer der Spalte, die mit der zweiten getauscht werden soll</param>
    ''' <param name="Column2">Spaltennummer der Spalte, die mit der ersten getauscht werden soll</param>
    ''' <remarks></remarks>
    Public Sub SwitchColumns(ByVal Column1 As Integer, ByVal Column2 As Integer)

        For n As Integer = 1 To Rows
            Dim tmp As Double = Values(n, Column1)
            Values(n, Column1) = Values(n, Column2)
            Values(n, Column2) = tmp
        Next
        detchanged = True
    End Sub

    Public Delegate Function deleColorFunction(ByVal Source As Matrix, ByVal Row As Integer, ByVal Column As Integer, ByVal Value As Double) As Color

    Public Shared Function GaussJordan(ByVal SourceMatrix As Matrix, ByVal ResultMatrix As Matrix) As Matrix
        Dim tmp As New List(Of Byte)
        Dim imd, jmd As Integer
        For jmd = 1 To SourceMatrix.Columns
            For imd = 1 To SourceMatrix.Rows
                tmp.AddRange(BitConverter.GetBytes(SourceMatrix(imd, jmd)))
            Next
        Next

        ' Works on copies. The source must be square and have as many rows as ResultMatrix.
        ' Passing the identity as ResultMatrix returns the inverse.
        Dim result_matrix As New Matrix(ResultMatrix)
        Dim source_matrix As New Matrix(SourceMatrix)
        If Not source_matrix.Rows = result_matrix.Rows Or Not source_matrix.Rows = source_matrix.Columns Then Throw New Exception("Incompatible matrices!")
        Dim i, j, l As Integer
        Dim gr As Double

        For i = 1 To source_matrix.Columns
            ' Rows are swapped only when the diagonal entry is exactly zero. The largest-magnitude
            ' entry below is then chosen, and both matrices swap the same rows.
            If source_matrix(i, i) = 0 And i < source_matrix.Rows Then
                Dim mAbs As Double = Double.NegativeInfinity
                For j = i + 1 To source_matrix.Rows
                    If Math.Abs(source_matrix(j, i)) > mAbs Then
                        mAbs = Math.Abs(source_matrix(j, i))
                        l = j
                    End If
                Next
                If l > 0 Then source_matrix.SwitchRows(i, l) : result_matrix.SwitchRows(i, l)
            End If
            ' The pivot row is scaled so that the pivot becomes 1, which the elimination below and
            ' the back pass rely on.
            If source_matrix(i, i) <> 0 Then
                Dim st As Double = 1 / source_matrix(i, i)
                For j = 1 To source_matrix.Columns
                    source_matrix(i, j) *= st

                    If j <= result_matrix.Columns Then result_matrix(i, j) *= st
                Next
                gr = source_matrix(i, i)
                For j = i + 1 To source_matrix.Rows
                    Dim fact As Double = (-source_matrix(j, i)) / gr
                    For l = 1 To source_matrix.Columns
                        source_matrix(j, l) += source_matrix(i, l) * fact
                        If l <= result_matrix.Columns Then result_matrix(j, l) += result_matrix(i, l) * fact

                    Next
                Next
            End If
        Next

        ' The back pass clears the entries above each unit pivot, working upward from the last
        ' column.
        For i = source_matrix.Columns To 1 Step -1
            For j = i - 1 To 1 Step -1
                Dim fact As Double = -source_matrix(j, i)
                For l = 1 To source_matrix.Columns
                    source_matrix(j, l) += fact * source_matrix(i, l)
                    If l <= result_matrix.Columns Then result_matrix(j, l) += fact * result_matrix(i, l)
                Next
            Next
        Next
        Return result_matrix
    End Function

    Private Shared Function GetMatrixStringSwapped(ByRef m As Matrix, ByVal rowswap As Integer(), ByVal colswap As Integer()) As String
        Dim rank As Integer = m.Rows
        Dim r(rank - 1), c(rank - 1) As Integer

        If rowswap Is Nothing Then
            For i = 1 To rank
                r(i - 1) = i
            Next
        Else
            r = rowswap
        End If

        If colswap Is Nothing Then
            For i = 1 To rank
                c(i - 1) = i
            Next
        Else
            c = colswap
        End If

        Dim sw As New Matrix(m)
        For i As Integer = 1 To rank
            For j = 1 To rank
                sw(i, j) = m(r(i - 1), c(j - 1))
            Next
        Next
        Return sw.ToString
    End Function

    ''' <summary>
    ''' verbesserter GaussJordan-Algorithmus mit vollständiger Pivotsuche. Einsatzgebiet: inverse Matrizen 
    ''' </summary>
    ''' <param name="SourceMatrix"></param>
    ''' <param name="ResultMatrix"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GaussJordanFPP_Inverse(ByVal SourceMatrix As Matrix, ByVal ResultMatrix As Matrix) As Matrix
        ' Full pivoting never moves data. r and c hold the current row and column order, and every
        ' access goes through them. All three matrices are copies, so the arguments stay
        ' unchanged.
        Dim source_matrix, intermed_matrix, result_matrix As Matrix
        result_matrix = New Matrix(ResultMatrix)
        intermed_matrix = New Matrix(ResultMatrix)
        source_matrix = New Matrix(SourceMatrix)
        ' Requires a square source, a right-hand side with the same row count, and as many columns
        ' in ResultMatrix as in the source.
        If Not source_matrix.Rows = intermed_matrix.Rows OrElse source_matrix.Columns <> result_matrix.Columns OrElse source_matrix.Rows <> source_matrix.Columns Then Throw New Exception("Incompatible matrices!")
        Dim rank As Integer = source_matrix.Rows
        Dim r(rank - 1), c(rank - 1) As Integer

        Dim i, j, l As Integer
        For i = 1 To rank
            r(i - 1) = i
            c(i - 1) = i
        Next

        l = 0

        For i = 1 To rank
            Dim mAbs As Double = Math.Abs(source_matrix.Values(r(i - 1), c(i - 1)))
            Dim p, q As Integer
            p = i : q = i
            Dim switch As Boolean = False

            ' Searches the whole remaining lower-right block, not only the current column, for the
            ' largest magnitude. The comparison is strict, so on ties the first entry found in
            ' row-major order wins.
            For j = i To rank
                For k As Integer = i To rank
                    Dim v As Double = Math.Abs(source_matrix.Values(r(j - 1), c(k - 1)))
                    If mAbs < v Then
                        switch = True
                        p = j
                        q = k
                        mAbs = v
                    End If
                Next
            Next
            If switch Then
                If p <> i Then
                    l = r(p - 1)
                    r(p - 1) = r(i - 1)
                    r(i - 1) = l
                End If
                If q <> i Then
                    l = c(q - 1)
                    c(q - 1) = c(i - 1)
                    c(i - 1) = l
                End If
            End If


            ' Only an exact zero counts as singular; a tiny pivot passes and produces very large
            ' entries.
            If source_matrix.Values(r(i - 1), c(i - 1)) = 0 Then
                ' the matrix is singular
                Throw New Exception("Singular Matrix!")
            End If

            Dim f As Double = 1 / source_matrix.Values(r(i - 1), c(i - 1))
            source_matrix.Values(r(i - 1), c(i - 1)) = 1
            For j = i + 1 To source_matrix.Columns
                source_matrix.Values(r(i - 1), c(j - 1)) *= f
            Next
            ' The right-hand side is reordered by rows only, never by columns, so it is addressed
            ' through r alone.
            For j = 1 To source_matrix.Columns
                intermed_matrix(r(i - 1), j) *= f
            Next
            For j = i + 1 To source_matrix.Rows
                Dim l2 = source_matrix.Values(r(j - 1), c(i - 1))
                For k = i To source_matrix.Columns
                    source_matrix.Values(r(j - 1), c(k - 1)) -= l2 * source_matrix.Values(r(i - 1), c(k - 1))
                Next
                For k As Integer = 1 To intermed_matrix.Columns
                    intermed_matrix(r(j - 1), k) -= l2 * intermed_matrix(r(i - 1), k)

                Next
            Next
        Next
        ' After the forward pass every pivot is 1, so f equals the entry above the pivot and the
        ' subtraction clears it.
        For i = source_matrix.Rows To 1 Step -1
            For j = i - 1 To 1 Step -1
                Dim f = source_matrix.Values(r(j - 1), c(i - 1)) / source_matrix.Values(r(i - 1), c(i - 1))
                source_matrix.Values(r(j - 1), c(i - 1)) -= source_matrix.Values(r(i - 1), c(i - 1)) * f
                For k As Integer = 1 To intermed_matrix.Columns
                    intermed_matrix(r(j - 1), k) -= intermed_matrix(r(i - 1), k) * f
                Next
            Next
        Next

        ' The column order c records which original column was pivoted at each step. rk inverts
        ' it, so rk(v-1) is the step at which column v was pivoted. Example: c = {2,1} gives rk =
        ' {2,1}.
        Dim rk(c.Count - 1) As Integer
        For j = 0 To c.Count - 1
            rk(c(j) - 1) = j + 1
        Next

        Dim res As New Matrix(result_matrix.Rows, intermed_matrix.Columns)
        For j = 1 To res.Columns
            For l = 1 To res.Rows
                ' Row l of the inverse belongs to unknown l. It is taken from the row pivoted in
                ' the step that eliminated column l, and r maps that step back to the physical
                ' row.
                res(l, j) = intermed_matrix(r(rk(l - 1) - 1), j)
            Next
        Next
        Return res


    End Function
    ''' <summary>
    ''' Gauß-Algorithmus, ohne die Bestimmung der Gesamtdeterminante 
    ''' </summary>
    ''' <param name="SourceMatrix"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function Gauss(ByVal SourceMatrix As Matrix) As Matrix
        Dim source_matrix As New Matrix(SourceMatrix)
        Dim i, j, l, f As Integer

        Dim pivot As Integer = 1

        Dim det As Matrix = New Matrix(SourceMatrix.Rows, SourceMatrix.Columns)

        ' Moves on to the next column when a column holds no pivot, so non-square and singular
        ' matrices are reduced to row echelon form. Rows are not normalized; only entries below
        ' each pivot are eliminated.
        Dim r As Integer = 1
        For i = 1 To source_matrix.Columns
            If r > source_matrix.Rows Then Exit For
            If source_matrix(r, i) = 0 And r < source_matrix.Rows Then
                'keine Null als Diagonalelement (Pivotausicht)
                Dim mAbs As Double = Double.NegativeInfinity
                For j = r + 1 To source_matrix.Rows
                    If Math.Abs(source_matrix(j, i)) > mAbs Then
                        mAbs = Math.Abs(source_matrix(j, i))
                        f = j
                    End If
                Next
                source_matrix.SwitchRows(r, f)
                pivot *= -1
            End If
            If source_matrix(r, i) <> 0 Then
                'dieser gauss ist nicht vorhandene 0 kompatibel,
                'tauscht also nicht aus sondern ignoriert 
                Dim st As Double = source_matrix(r, i)

                For j = r + 1 To source_matrix.Rows
                    Dim fact As Double = (-source_matrix(j, i)) / st
                    det(j, i) = -fact
                    For l = 1 To source_matrix.Columns
                        source_matrix(j, l) += source_matrix(r, l) * fact
                    Next
                Next
                r += 1
            End If
        Next

        Return source_matrix

    End Function

    Public Shared Function GetDet(ByVal sourcematrix As Matrix) As Double
        Dim source_matrix As New Matrix(sourcematrix)
        If source_matrix.Rows <> source_matrix.Columns Then _
            Throw New Exception("Incompatible matrices!")
        Dim i, j, l, f As Integer
        Dim det As Double

        Dim pivot As Integer = 1

        ' Reduces the copy to upper-triangular form, and each row swap flips the sign held in
        ' pivot. Example: {{0,1},{1,0}} swaps once, the diagonal product is 1, and the result is
        ' -1.
        For i = 1 To source_matrix.Columns
            If source_matrix(i, i) = 0 And i < source_matrix.Rows Then
                'keine Null als Diagonalelement (Pivotausicht)
                Dim mAbs As Double = Double.NegativeInfinity
                For j = i + 1 To source_matrix.Rows
                    If Math.Abs(source_matrix(j, i)) > mAbs Then
                        mAbs = Math.Abs(source_matrix(j, i))
                        f = j
                    End If
                Next
                If f > 0 Then source_matrix.SwitchRows(i, f) : pivot *= -1
            End If
            ' A column without a nonzero pivot is skipped. It leaves a zero on the diagonal, so
            ' the product below becomes 0.
            If source_matrix(i, i) <> 0 Then
                'dieser gauss ist nicht vorhandene 0 kompatibel,
                'tauscht also nicht aus sondern ignoriert 
                Dim st As Double = source_matrix(i, i)

                For j = i + 1 To source_matrix.Rows
                    Dim fact As Double = (-source_matrix(j, i)) / st
                    For l = 1 To source_matrix.Columns
                        source_matrix(j, l) += source_matrix(i, l) * fact
                    Next
                Next
            End If
        Next

        det = source_matrix.Values(1, 1)
        For l = 2 To source_matrix.Columns
            det *= source_matrix.Values(l, l)
        Next
        Return det * pivot
    End Function

    Public Shared Function Inverse(ByVal SourceMatrix As Matrix) As Matrix
        ' Non-square or exactly singular input falls back to the pseudo-inverse, which may be
        ' Nothing. The check uses the argument's cached Determinant.
        If SourceMatrix.Rows <> SourceMatrix.Columns OrElse SourceMatrix.Determinant = 0 Then
            'kein Quadrat Oder nicht inverterbar!
            'Umweg: Pseudoinverse Moore-Penrose

            Return Matrix.PseudoInverse(SourceMatrix)
        Else
            Dim mx As New Matrix(SourceMatrix.Rows, SourceMatrix.Columns)
            For i As Integer = 1 To Math.Min(mx.Columns, mx.Rows)
                mx(i, i) = 1
            Next
            Return GaussJordan(SourceMatrix, mx)
        End If
    End Function
    Public Structure LUDecompositionResult
        Dim U As Matrix
        Dim L As Matrix
        ' Row permutation of the source: L * U = P * A.
        Dim P As Matrix
    End Structure

    Public Shared Function LUDecomposition(ByVal SourceMatrix As Matrix) As LUDecompositionResult
        Dim source_matrix As New Matrix(SourceMatrix)
        If source_matrix.Rows <> source_matrix.Columns Then
            Throw New Exception("Incompatible matrices!")
        End If
        Dim i, j, l, f As Integer

        Dim pivot As Integer = 1
        ' Link collects the elimination multipliers below the diagonal and, with its unit
        ' diagonal, becomes L. Example: {{2,1},{4,3}} gives L = {{1,0},{2,1}} and U =
        ' {{2,1},{0,1}}.
        Dim Link As New Matrix(SourceMatrix.Rows, SourceMatrix.Columns)
        Dim Perm As Matrix = GetIdentityMatrix(SourceMatrix.Rows)
        Dim Rechts As Matrix

        For i = 1 To source_matrix.Columns
            If source_matrix(i, i) = 0 And i < source_matrix.Rows Then
                'keine Null als Diagonalelement (Pivotausicht)
                Dim mAbs As Double = Double.NegativeInfinity
                For j = i + 1 To source_matrix.Rows
                    If Math.Abs(source_matrix(j, i)) > mAbs Then
                        mAbs = Math.Abs(source_matrix(j, i))
                        f = j
                    End If
                Next
                If f > 0 Then source_matrix.SwitchRows(i, f) : Link.SwitchRows(i, f) : Perm.SwitchRows(i, f) : pivot *= -1
            End If
            If source_matrix(i, i) <> 0 Then
                'dieser gauss ist nicht vorhandene 0 kompatibel,
                'tauscht also nicht aus sondern ignoriert 
                Dim st As Double = source_matrix(i, i)
                For j = i + 1 To source_matrix.Rows
                    Dim fact As Double = (-source_matrix(j, i)) / st
                    Link(j, i) = -fact
                    For l = 1 To source_matrix.Columns
                        source_matrix(j, l) += source_matrix(i, l) * fact
                    Next
                Next
            End If
        Next
        For i = 1 To Link.Rows
            Link(i, i) = 1
        Next
        Rechts = New Matrix(source_matrix.Rows, source_matrix.Columns)
        ' Only the upper triangle is copied, so nothing left below the diagonal reaches U.
        For i = 1 To Rechts.Rows
            For j = i To Rechts.Columns
                Rechts(i, j) = source_matrix(i, j)
            Next
        Next

        Dim erg As New LUDecompositionResult
        erg.L = Link
        erg.U = Rechts
        erg.P = Perm
        Return erg

    End Function

    Public Shared Function PseudoInverse(ByVal Sourcematrix As Matrix) As Matrix
        'Pseudoinverse nach Moore-Penrose
        'Liefert die Pseudoinverse einer Matrix, falls diese in nicht als reguläre matrix darstellbar ist
        'Über die SVD lässt sich jeder Matrix eine Pseudoinverse zuweisen die wie folgt definiert werden kann
        'M_p = V*S_p*Transponierte U ; wobei M_p die Moore-Penrose Matrix, V und U die entsprechenden Rechts- und Linksergebnis-Matrizen 
        'der SV-Decomposition und S die pseudoinverse Nichts-Quadratische diagonalmatrix bezeichnet.
        'Abbruchbedingung ist 1/(wert in S) 
        Return SourceMatrix.MoorePenrose()

    End Function

    Public Shared Function GetIdentityMatrix(ByVal rank As Integer) As Matrix
        Dim mat As New Matrix(rank, rank)
        For i As Integer = 1 To mat.Columns
            mat.Values(i, i) = 1
        Next
        Return mat
    End Function

    Public Function ToDiagonal() As Matrix
        ' Keeps the full shape and copies only the main diagonal.
        Dim res As New Matrix(Rows, Columns)
        For i As Integer = 1 To Math.Min(Rows, Columns)
            res.Values(i, i) = Me.Values(i, i)
        Next
        Return res
    End Function

    Public Function ToImage(ByVal BackColor As Color) As Bitmap
        Return Me.ToImage(BackColor, False, Nothing)
    End Function

    Public Function ToImage(ByVal BackColor As Color, ByVal MarkDiagonal As Boolean) As Bitmap
        Return Me.ToImage(BackColor, MarkDiagonal, Nothing)
    End Function

    Public Function ToImage(ByVal BackColor As Color, ByVal MarkDiagonal As Boolean, ByVal Colorfunction As deleColorFunction) As Bitmap

        Dim f As New Font("Courier New", 8)
        Dim fb As New Font("Courier New", 8, FontStyle.Bold)
        Dim DistX, DistY, MinimalDurchmesser As Integer
        DistX = 5
        DistY = 5
        MinimalDurchmesser = 15

        'Matrix geometry
        Dim MatrixColumns As Integer = Columns
        Dim Matrixrows As Integer = Rows
        'Titellängen Array aufzeichnung
        Dim TitleLengths(MatrixColumns - 1, Matrixrows - 1) As PointF
        Dim maxw, maxh As Single

        Dim sz, szb As SizeF

        maxw = 0 : maxh = 0
        Using btmp = New Bitmap(1, 1)
            Using gtmp As Graphics = Graphics.FromImage(btmp)
                ' The cell size is measured from the first value only, so every cell gets the same
                ' width and height. An empty matrix fails here.
                Dim teststring As String = TryFormat(Me.Values(1, 1), "short2slen")

                Using f1 As New StringFormat
                    f1.FormatFlags = f1.FormatFlags Or StringFormatFlags.MeasureTrailingSpaces
                    sz = gtmp.MeasureString(teststring, f, New PointF(0, 0), f1)
                    szb = gtmp.MeasureString(teststring, fb, New PointF(0, 0), f1)


                End Using
                ' Starting at 8 pixels leaves room for the left bracket, which is drawn 14 pixels
                ' wide from x = 1.
                Dim curx As Single = MinimalDurchmesser - 7
                For i As Integer = 0 To MatrixColumns - 1
                    Dim cury As Single = 1
                    For j As Integer = 0 To Matrixrows - 1

                        TitleLengths(i, j) = New PointF(curx, cury)
                        ' When the diagonal is marked, every cell uses the bold size, so the grid
                        ' stays uniform.
                        If MarkDiagonal Then

                            cury += szb.Height
                        Else
                            cury += sz.Height
                        End If
                        cury += DistY
                        maxh = cury
                    Next
                    If MarkDiagonal Then

                        curx += szb.Width
                    Else
                        curx += sz.Width
                    End If
                    curx += DistX

                    maxw = curx
                Next
            End Using
        End Using


        'BitmapGröße ermittelt
        Dim BM As New Bitmap(CInt(maxw - DistX + 7) + 3, CInt(maxh - DistY) + 3)
        Dim cfn As Boolean = False
        If Colorfunction IsNot Nothing Then cfn = True
        Dim StartX, StartY As Integer
        StartX = CInt(DistX / 2) : StartY = CInt(DistY / 2)
        Using g As Graphics = Graphics.FromImage(BM)

            g.Clear(BackColor)
            g.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAliasGridFit
            'Bilden der Ergebnismatrix aus der berechneten Form
            For i As Integer = 0 To MatrixColumns - 1
                For j As Integer = 0 To Matrixrows - 1
                    Dim sztmp As String = TryFormat(Me.Values(j + 1, i + 1), "short2slen")
                    Dim fnt As Font
                    If MarkDiagonal AndAlso i = j Then
                        fnt = fb
                    Else
                        fnt = f
                    End If
                    If Not cfn Then
                        g.DrawString(sztmp, fnt, Brushes.Black, TitleLengths(i, j))
                    Else
                        ' The color function receives the 1-based row and column, matching Values.
                        Using sab As New SolidBrush(Colorfunction(Me, j + 1, i + 1, Me.Values(j + 1, i + 1)))
                            g.DrawString(sztmp, fnt, sab, TitleLengths(i, j))
                        End Using
                    End If
                Next
            Next

            ' draw the horizontal lines
            For j = 1 To Matrixrows - 1
                ' Grid lines sit half a gap above or left of each cell position, so they fall
                ' between neighbouring cells.
                g.DrawLine(Pens.Gray, New PointF(TitleLengths(0, j).X, TitleLengths(0, j).Y - StartY),
                    New PointF(maxw - DistX, TitleLengths(0, j).Y - StartY))
            Next

            ' draw the vertical lines
            For i = 1 To MatrixColumns - 1
                g.DrawLine(Pens.Gray, New PointF(TitleLengths(i, 0).X - StartX, TitleLengths(i, 0).Y),
                    New PointF(TitleLengths(i, 0).X - StartX, maxh))

            Next
            'Klammern ran!
            g.DrawArc(Pens.Black, 1, 1, 14, maxh - DistY, 90, 180)
            ' Each arc sweeps 180 degrees clockwise, from 90 or from 270, drawing the left and
            ' right halves of an ellipse as brackets. The right one reaches maxw - DistX + 7,
            ' which sets the bitmap width together with a 3-pixel margin.
            g.DrawArc(Pens.Black, maxw - DistX - 7, 1, 14, maxh - DistY, 270, 180)
        End Using
        f.Dispose()
        fb.Dispose()
        Return BM
    End Function

    Public Shared Function SolveLinearEquationsLU(ByVal A As Matrix, ByVal b As Matrix) As Matrix
        'Für ein Gleichungssystem Ax=b wird d Ax=b beschrieben. Da es sich hierbei um ein GS mit n unbekannten handelt werden
        'n Gleichungen benötigt um das Gleichungssystem lösen zu können. A entspricht nun also einer quadratischen Matrix aus 
        'x-Vektoren b einer Matrix aus y-Vektoren. Deshalb machen wir folgendes : wir verwenden LU-Zerlegung da wir die Rekursivität
        'so umgehen können und ziehen die LU-Zerlegung von A ab sodass gilt:
        'Ax=b <-> LUx=b
        'Als nächstes habe wir nun die Chance durch Rückwärts-einsetzen in einer b. Matrix die Werte der linksividrigen L-Matrix zu
        'bestimmem
        'Ly=b <-> y= L^-1*b die Werte der jeweilige L-Matrix müssen durch die Werte für die Lösungsmatrix y ersetzt werden
        'Daraus folgt dann, das die Lösung x durch rekursives Einsetzen in die y - Matrix gefunden werden kann. Und zwar : x= U^-1 * y

        Dim ludec As Matrix.LUDecompositionResult = Matrix.LUDecomposition(A)
        ' The rows of A were swapped as P * A = L * U, so b takes the same swaps.
        b = ludec.P * b

        Dim n As Integer = A.Rows
        Dim m As Integer = b.Columns
        Dim lmult As Matrix = New Matrix(n, m)
        Dim x As Matrix

        ' Forward substitution solves L*y = b one column of b at a time, so several right-hand
        ' sides are solved together. L(1,1) is 1 by construction.
        For i As Integer = 1 To m
            lmult(1, i) = b(1, i) / ludec.L(1, 1)
            For j = 2 To n
                Dim z As Double = 0
                For k = 1 To j - 1
                    z += ludec.L(j, k) * lmult(k, i)
                Next
                lmult(j, i) = (b(j, i) - z) / ludec.L(j, j)
            Next
        Next
        x = New Matrix(n, m)

        ' Back substitution solves U*x = y from the last row up. A zero on U's diagonal yields
        ' Infinity or NaN rather than an exception, since these are Double divisions.
        For i As Integer = 1 To m
            x(n, i) = lmult(n, i) / ludec.U(n, n)
            For j As Integer = n - 1 To 1 Step -1
                Dim xelt As Double = 0
                For k As Integer = j + 1 To n
                    xelt += ludec.U(j, k) * x(k, i)
                Next
                x(j, i) = (lmult(j, i) - xelt) / ludec.U(j, j)
            Next
        Next
        Return x

    End Function

    ''' <summary>
    ''' approximierte Cholesky-Zerlegung einer Dreiecksmatrix
    ''' </summary>
    ''' <param name="m"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function IncompleteCholesky(ByVal m As Matrix) As Matrix
        ' Works on the lower triangle and returns a lower-triangular factor. A diagonal value that
        ' is negative when reached gives NaN from Math.Sqrt.
        Dim rank As Integer = m.Rows
        Dim h As Matrix = New Matrix(m)
        Dim i, j As Integer
        For i = 1 To rank
            h(i, i) = Math.Sqrt(h(i, i))
            For j = i + 1 To rank
                ' Only nonzero entries are updated, so the zero pattern of the lower triangle is
                ' kept and any fill-in is dropped.
                If h(j, i) <> 0 Then h(j, i) /= h(i, i)
            Next
            For j = i + 1 To rank
                For k As Integer = j To rank
                    If h(k, j) <> 0 Then h(k, j) -= h(k, i) * h(j, i)
                Next
            Next
        Next
        ' Clears the upper triangle, which still holds the input values.
        For i = 1 To rank
            For j = i + 1 To rank
                h(i, j) = 0
            Next
        Next

        Return h
    End Function

    ''' <summary>
    ''' Creates a Toeplitz-matrix according to the given rows and columns sets
    ''' </summary>
    ''' <param name="Columns">Values of the first row (will be put into a row matrix)</param>
    ''' <param name="Rows">Values of the first column</param>
    Public Shared Function ToeplitzMatrix(ByVal Columns As IEnumerable(Of Double), ByVal Rows As IEnumerable(Of Double)) As Matrix
        ' Each sequence is enumerated twice (Count and ToArray), so it must yield the same items
        ' both times.
        Dim Columns_Matrix As New Matrix(1, Columns.Count)
        Columns_Matrix.MatrixRow(1) = Columns.ToArray
        Dim Rows_Matrix As New Matrix(Rows.Count, 1)
        Rows_Matrix.MatrixColumn(1) = Rows.ToArray

        Return Matrix.ToeplitzMatrix(Columns_Matrix, Rows_Matrix)

    End Function

    ''' <summary>
    ''' Creates a Toeplitz-matrix according to the given rows and columns matrices
    ''' </summary>
    ''' <param name="Columns">Row matrix holding the values of the first row</param>
    ''' <param name="Rows">Column matrix holding the values of the first column</param>
    Public Shared Function ToeplitzMatrix(ByVal Columns As Matrix, ByVal Rows As Matrix) As Matrix
        'erstellt eine Toeplitz-Matrix nach gegebenen Zeilen und Spaltendefinitionen
        'Die Spalten werden dabei als Zeilenmatrix, die Zeilen als Spaltenmatrix übergeben
        Dim res As New Matrix(Rows.Rows, Columns.Columns)
        ' The first column is written before the first row, so res(1,1) comes from Columns and the
        ' first value of Rows is overwritten.
        res.MatrixColumn(1) = Rows.MatrixColumn(1)
        res.MatrixRow(1) = Columns.MatrixRow(1)

        Dim temp As Double
        ' Copies each first-row value down its diagonal, stopping at the last row or column.
        ' Example: first row {1,2,3} and first column {1,4,5} give rows {1,2,3}, {4,1,2}, {5,4,1}.
        For i As Integer = 1 To res.Columns
            temp = Columns.Values(1, i)
            For j As Integer = 1 To Math.Min(res.Columns - i, res.Rows - 1)
                res(1 + j, i + j) = temp

            Next
        Next

        ' Starts at row 2 because row 1 already belongs to the first-row diagonals.
        For i As Integer = 2 To res.Rows
            temp = Rows.Values(i, 1)
            For j As Integer = 1 To Math.Min(res.Rows - i, res.Columns - 1)
                res(i + j, 1 + j) = temp

            Next
        Next
        Return res

    End Function

    Public Function ToDoubleMatrix() As Double()()
        Dim res As Double()() = New Double(Rows - 1)() {}
        For n As Integer = 0 To Rows - 1
            ' Rows are cloned, so changing the result does not change this matrix.
            res(n) = DirectCast(mvalues(n).Clone(), Double())
        Next
        Return res
    End Function

    Public Function ToDoubleMatrix2() As Double(,)
        Dim res As Double(,) = New Double(Rows - 1, Columns - 1) {}
        For n As Integer = 0 To Rows - 1
            For m As Integer = 0 To Columns - 1
                res(n, m) = mvalues(n)(m)
            Next
        Next
        Return res
    End Function


    Public Sub WriteToTSV(ByVal Filename As String)
        ' File.Create replaces an existing file.
        Using fs = System.IO.File.Create(Filename)
            Using sw As New System.IO.StreamWriter(fs)
                For r As Integer = 1 To Rows
                    Dim sb As New Text.StringBuilder
                    For c As Integer = 1 To Columns
                        ' ToString without a culture uses the current culture, so the decimal
                        ' separator can differ from the invariant output of ToMathematica. Trim
                        ' removes the trailing tab.
                        sb.Append(Values(r, c).ToString)
                        sb.Append(vbTab)
                    Next
                    sw.WriteLine(sb.ToString.Trim)
                Next
            End Using
        End Using
    End Sub

    Public Function ToTSVString() As String
        Dim sb As New Text.StringBuilder
        For r As Integer = 1 To Rows
            Dim sb2 As New Text.StringBuilder
            For c As Integer = 1 To Columns
                sb2.Append(Values(r, c).ToString)
                sb2.Append(vbTab)
            Next
            sb.AppendLine(sb2.ToString.Trim)
        Next
        Return sb.ToString
    End Function

    Public Function RemoveRow(i As Integer) As Matrix
        If i < 1 OrElse i > Rows Then Throw New System.ArgumentOutOfRangeException("The line " & i.ToString & " is outside of the row bounds of this matrix.")
        ' Returns a new matrix and leaves this one unchanged. Removing the only row gives a matrix
        ' with 0 rows.
        Dim Res As New Matrix(Rows - 1, Columns)
        Dim zeile As Integer = 1
        For lines As Integer = 1 To Rows
            If lines = i Then Continue For
            For spalte As Integer = 1 To Columns
                Res(zeile, spalte) = Me(lines, spalte)
            Next
            zeile += 1
        Next
        Return Res
    End Function

    Public Function RemoveColumn(i As Integer) As Matrix
        If i < 1 OrElse i > Columns Then Throw New System.ArgumentOutOfRangeException("The line " & i.ToString & " is outside of the column bounds of this matrix.")
        Dim Res As New Matrix(Rows, Columns - 1)
        Dim spalte As Integer = 1
        For lines As Integer = 1 To Columns
            If lines = i Then Continue For
            For zeile As Integer = 1 To Rows
                Res(zeile, spalte) = Me(zeile, lines)
            Next
            spalte += 1
        Next
        Return Res
    End Function
End Class

End Namespace
