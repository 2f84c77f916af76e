' Parses delimited text into arrays of doubles or strings, and splits numeric tables into runs of
' rows that share a value in chosen columns. The file readers check that the file exists, read all
' of its text and pass it to the matching data parser. Each parser splits the text into lines and
' each line into fields, drops lines with too few fields, and pads short rows so that every output
' column has the same length. Numeric conversion maps both '.' and ',' to the current culture's
' decimal separator. SplitData chains SplitFile over each requested column, so each split refines
' the pieces left by the one before.
Imports quasaNia.GeneralTools

Namespace FileHandling

Public Module TabbedImport

    ''' <summary> imports from a tabbed file, ignoring character-columns, returns double[column][time] </summary>
    ''' <param name="filename">Filename  to read from</param>
    ''' <param name="Delimiter">The seperator for columns (usually a /t )</param>
    ''' <param name="MinimumColumnNumber">The minimum amount of columns that are present (commonly 2)</param>
    ''' <returns>Array[][]</returns>
    Public Function TabbedFileToDouble(ByVal filename As String, ByVal Delimiter As String, ByVal MinimumColumnNumber As Integer) As Double()()
        ' A missing file yields Nothing rather than an exception, so callers must check for it.
        If Not IO.File.Exists(filename) Then Return Nothing

        Dim data As String = IO.File.ReadAllText(filename)
        ' Parsing is delegated so that files and in-memory text go through the same path.
        Return TabbedDataToDouble(data, Delimiter, MinimumColumnNumber)
    End Function

    Public Function TabbedDataToDouble(ByVal data As String, ByVal Delimiter As String, ByVal MinimumColumnNumber As Integer) As Double()()
        ' Lines are split only on vbNewLine (CR LF), and empty fields are kept so that column
        ' positions stay aligned.
        Dim rawlines As String() = data.Split({vbNewLine}, StringSplitOptions.None)
        Dim content As New List(Of String())

        Dim splitargs As String() = {Delimiter}
        For Each line As String In rawlines
            Dim split As String() = line.Split(splitargs, StringSplitOptions.None)
            ' A line is kept only if it has strictly more pieces than MinimumColumnNumber; with 2,
            ' "1\t2" is dropped and "1\t2\t3" is kept.
            If split.Count > MinimumColumnNumber Then
                content.Add(split)
            End If
        Next
        ' max is the widest kept line's field count; DefaultIfEmpty(0) makes an empty list give 0,
        ' so ret becomes a zero-length array instead of Max throwing.
        Dim max As Integer = content.Select(Function(l) l.Length).DefaultIfEmpty(0).Max
        Dim ret(max - 1)() As Double

        For i As Integer = 0 To max - 1
            ' Each column gets one slot per kept line, so the outer index is the column and the
            ' inner index is the line.
            ReDim ret(i)(content.Count - 1)

            For x As Integer = 0 To content.Count - 1
                ' Lines of 3 and 5 fields give 5 columns, and the 3-field line holds NaN in
                ' columns 3 and 4.
                If i >= content(x).Length Then
                    ret(i)(x) = Double.NaN
                Else

                    Dim value As Double
                    ' Non-numeric text, such as a header label, also becomes NaN, so a header line
                    ' with enough fields stays in as a row of NaN.
                    If TryGetNumericValue(content(x)(i), value) Then
                        ret(i)(x) = value
                    Else
                        ret(i)(x) = Double.NaN
                    End If

                End If

            Next

        Next
        Return ret

    End Function
    ''' <summary>
    ''' Unlike TabbedDataToDouble, a row is dropped entirely when any field fails to parse, and
    ''' padding is done on rows before the final transpose.
    ''' </summary>
    Public Function TabbedDataToDoubleLegacy(ByVal data As String, ByVal Delimiter As String, ByVal MinimumColumnNumber As Integer) As Double()()
        If Microsoft.VisualBasic.Right(data, 1) = vbCrLf Or Microsoft.VisualBasic.Right(data, 1) = vbLf Then
            data = Microsoft.VisualBasic.Left(data, data.Length - 1)
        End If
        Dim lines As String() = Strings.Split(data, vbCrLf)
        Dim working As New List(Of Double())
        Dim maxparts As Integer = 0
        For i As Integer = 0 To lines.Count - 1
            Dim split As String() = Strings.Split(lines(i), Delimiter)
            If IsNothing(split) Then Continue For
            ' Here a line needs at least MinimumColumnNumber fields, not more than that number.
            If split.Count < MinimumColumnNumber Then Continue For
            Dim parts As Double() = ConvertStringarrayToDouble(split)
            ' IsZero tests for NaN or infinity, so one unparseable field, e.g. in a "time\tvalue"
            ' header, discards the whole row.
            If IsZero(parts) Then Continue For
            If parts.Count < MinimumColumnNumber Then Continue For
            working.Add(parts)
            If parts.Count > maxparts Then maxparts = parts.Count
        Next
        For i As Integer = 0 To working.Count - 1
            If working(i).Count < maxparts Then
                Dim diff As Integer = maxparts - working(i).Count
                ' ReDim Preserve keeps the existing values; the loop then fills only the new tail
                ' with NaN. For a row of 3 with maxparts 5, diff is 2 and a runs from 3 to 4.
                ReDim Preserve working(i)(maxparts - 1)
                For a As Integer = working(i).Count - diff To working(i).Count - 1
                    'sollte keine Werte überschreiben
                    working(i)(a) = Double.NaN
                Next
            End If
        Next
        ' With no rows, the empty array is returned directly instead of being transposed.
        If working.Count = 0 Then Return working.ToArray
        Return TransposeArray(working.ToArray)

    End Function
    ' returns string(column)(time) string data
    Public Function TabbedFileToString(ByVal filename As String, ByVal Delimiter As String, ByVal MinimumColumnNumber As Integer) As String()()
        If Not IO.File.Exists(filename) Then Return Nothing
        Dim data As String = IO.File.ReadAllText(filename)
        Return TabbedDataToString(data, Delimiter, MinimumColumnNumber)
    End Function
    Public Function TabbedDataToString(ByVal data As String, ByVal Delimiter As String, ByVal MinimumColumnNumber As Integer) As String()()

        ' Leading and trailing CR and LF characters are stripped, so a final newline does not
        ' produce an empty last line.
        data = data.Trim(CChar(vbCr), CChar(vbLf))
        data = data.Trim(CChar(vbCr), CChar(vbLf))

        Dim lines As String() = Strings.Split(data, vbCrLf)
        Dim working As New List(Of String())
        Dim maxparts As Integer = -1
        For i As Integer = 0 To lines.Count - 1
            Dim split As String() = Strings.Split(lines(i), Delimiter)
            If IsNothing(split) Then Continue For
            If split.Count >= MinimumColumnNumber Then working.Add(split)
            ' maxparts is updated from every line, including dropped ones, so the padding width
            ' can come from a line that is not in the output.
            If split.Count > maxparts Then maxparts = split.Count
        Next
        For i As Integer = 0 To working.Count - 1
            If working(i).Count < maxparts Then
                Dim diff As Integer = maxparts - working(i).Count
                ReDim Preserve working(i)(maxparts - 1)
                ' Slots added by ReDim Preserve are Nothing and become "", while existing entries
                ' are left unchanged.
                For a As Integer = working(i).Count - diff To working(i).Count - 1
                    'sollte keine Werte überschreiben
                    If IsNothing(working(i)(a)) Then working(i)(a) = ""
                Next
            End If
        Next
        If working.Count = 0 Then Return working.ToArray
        Return TransposeArray(working.ToArray)

    End Function

    ''' <summary> splits a file into multiple based e.g. on different T values </summary>
    ''' <param name="data">Data to be split</param>
    ''' <param name="SplitColumnList">Columns, along which values the file is split</param>
    ''' <param name="RoundTo">Rounding of the values in the SplitColumn, e.g. -1 for no rounding</param>
    ''' <returns>N*3*X array</returns>
    Public Function SplitData(ByVal data As Double()(), ByVal SplitColumnList As List(Of Integer), ByVal RoundTo As Integer) As List(Of Double()())
        Dim ret As List(Of Double()()) = New List(Of Double()())
        ' The whole table starts as a single piece. With columns [0, 1], it is split by column 0
        ' first and then each piece by column 1.
        ret.Add(data)
        For Each SplitColumn As Integer In SplitColumnList
            ret = SplitFile(ret, SplitColumn, RoundTo)
        Next
        Return ret
    End Function

    Private Function SplitFile(ByVal data As List(Of Double()()), ByVal column As Integer, ByVal roundto As Integer) As List(Of Double()())
        Dim ret As New List(Of Double()())

        For Each file As Double()() In data
            For Each iii As Double()() In SplitBy(file, column, roundto)
                ret.Add(iii)
            Next
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Returns True only if every element passes IsNumeric; an empty array gives True.
    ''' </summary>
    Private Function IsNumericA(ByVal parts As String()) As Boolean
        For i As Integer = 0 To parts.Count - 1
            If Not IsNumeric(parts(i)) Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Returns True as soon as any element is NaN or ±Infinity; an empty array gives False.
    ''' </summary>
    Private Function IsZero(ByVal parts As Double()) As Boolean
        Dim ret As Boolean = False
        For i As Integer = 0 To parts.Count - 1
            If Double.IsInfinity(parts(i)) Or Double.IsNaN(parts(i)) Then
                ret = True
                Exit For
            End If
        Next
        Return ret
    End Function

    Private Function StringToDouble(ByVal s As String) As Double
        ' Non-numeric strings map to 0; numeric ones are converted by GetNumericValue.
        If Not IsNumeric(s) Then Return 0
        Return GetNumericValue(s)
    End Function

    Public Function GetNumericValue(ByVal s As String) As Double
        'provides a double based on a string with international number formatting

        If System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
            ' Both separators become the culture's decimal separator, so "1.5" and "1,5" parse
            ' alike; text CDbl cannot convert throws InvalidCastException.
            If s.Contains(".") Then s = Replace(s, ".", ",")
        Else
            If s.Contains(",") Then s = Replace(s, ",", ".")
        End If

        Return CDbl(s)
    End Function

    Public Function ConvertStringarrayToDouble(ByVal split As String()) As Double()

        ' The same separator swap as in GetNumericValue, except that fields failing TryParse
        ' become NaN instead of throwing.
        Dim numdelim As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator 'works for . and ,
        Dim baddelim As String
        If numdelim = "," Then baddelim = "." Else baddelim = ","

        Dim ret As New List(Of Double)
        For i As Integer = 0 To split.Count - 1
            If split(i).Contains(baddelim) Then
                ' The replacement is written back into the caller's array, so the caller sees the
                ' modified strings.
                split(i) = Replace(split(i), baddelim, numdelim)
            End If
            Dim value As Double
            If Double.TryParse(split(i), value) Then

                ret.Add(value)
            Else
                ret.Add(Double.NaN)
            End If
        Next

        Return ret.ToArray

    End Function

    ''' <summary> Scans data for sequences of identical values in <paramref name="column"></paramref> </summary>
    ''' <param name="data">Data to be split</param>
    ''' <param name="column">Column along which the data is tested</param>
    ''' <returns>N*3*X array</returns>
    Private Function SplitBy(ByVal data As Double()(), ByVal column As Integer, ByVal RoundTo As Integer) As List(Of Double()())
        ' A RoundTo of -1 disables rounding. Otherwise keys are rounded first: with 1, both 300.04
        ' and 299.96 become 300.0 and stay in one run.
        Dim toround As Boolean = Not RoundTo = -1
        Dim ret As New List(Of Double()())
        Dim current As Double
        For i As Integer = 0 To data.Count - 1
            ' data(i)(column) treats the outer index as the row, so SplitBy expects row-major
            ' input.
            current = data(i)(column)
            If toround Then current = Math.Round(current, RoundTo)
            Dim j As Integer = 0
            Dim targetarr(0)() As Double
            Dim a As Double = data(i)(column)
            If toround Then a = Math.Round(a, RoundTo)
            ' The loop collects consecutive rows whose key equals current, advancing i itself; a
            ' value that reappears later starts a new piece.
            Do

                For y As Integer = 0 To data(j).Count - 1
                    ReDim Preserve targetarr(j)
                    ReDim Preserve targetarr(j)(data(0).Count - 1)
                    targetarr(j)(y) = data(i)(y)
                Next
                j += 1
                i += 1
                ' The bounds check guards the read; once i passes the last row, the Until
                ' condition ends the loop.
                If i < data.Count Then a = data(i)(column)
                If toround Then a = Math.Round(a, RoundTo)
            Loop Until a <> current Or i >= data.Count

            current = a
            ret.Add(targetarr)
            ' Undoing the loop's final step makes the For increment land on the first row of the
            ' next run.
            i -= 1
        Next
        Return ret
    End Function

End Module
End Namespace
