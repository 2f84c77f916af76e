Imports System.IO
Imports System.Text.RegularExpressions
Imports quasaNia.GeneralTools

Namespace FileHandling
Public Class NumericColTextfile
    Public Enum enDelimiter
        Whitespace
        Tab
        Comma
        Fullstop
    End Enum

    Public Property Headerlines As List(Of String)
    Public Property Columnheaders As List(Of List(Of String))
    Public Property Columns As List(Of List(Of Double))

    Private HeaderCount As Integer
    Private Delimiter As enDelimiter

    ''' <summary> Splits this line into columns using the specified delimiter </summary>
    Private Function Split(Line As String) As String()
        If Delimiter = enDelimiter.Whitespace Then
            ' Leading and trailing whitespace is trimmed first, so it yields no empty edge fields.
            Return Regex.Split(Line.Trim, "\s+")
        ElseIf Delimiter = enDelimiter.Tab Then
            Return Strings.Split(Line, Delimiter:=vbTab)
        ElseIf Delimiter = enDelimiter.Comma Then
            Return Strings.Split(Line, Delimiter:=",")
        ElseIf Delimiter = enDelimiter.Fullstop Then
            Return Strings.Split(Line, Delimiter:=".")
        Else
            Return {Line}
        End If
    End Function
    ''' <summary> Reads the first lines into a list of strings. First line containing splittable content will stop the reading. </summary>
    ''' <remarks>Account for possibility of whole file made up of non-splittable words</remarks>
    Private Function ReadHeader(File As String) As List(Of String)
        Using fs As New FileStream(File, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
                If sr.EndOfStream Then
                    Return New List(Of String)
                Else
                    Dim ls As New List(Of String)
                    Dim Line As String = sr.ReadLine
                    ' A line with two or more fields may still be a column header line.
                    ' ReadColumnHeader decides that by whether any of its fields is numeric.
                    If Split(Line).Count > 1 Then 'This is the first line with any content. As content in headers is only expected at the beginning, this one must be column data in a file with header
                        Return New List(Of String)
                    Else

                        Do
                            ls.Add(Line)
                            If sr.EndOfStream Then
                                Exit Do
                            End If
                            Line = sr.ReadLine
                        Loop Until Split(Line).Count > 1
                        Return ls
                    End If
                End If
            End Using
        End Using
    End Function
    Private Function ReadColumnHeader(File As String) As List(Of List(Of String))
        Using fs As New FileStream(File, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
                If sr.EndOfStream Then 'In this case, the file is empty. Return empty list of columnheaders
                    Return New List(Of List(Of String))
                Else
                    For i = 1 To HeaderCount
                        'Skip the header lines in each identical file. They only inflate what we originally expected as columnheaders, as well as what we assume to be the end of column header lines.
                        sr.ReadLine()
                    Next
                    If sr.EndOfStream Then 'In this case, there is neither data nor columnheader, only whatever we just tossed away as headerlines. Return empty list of columnheaders
                        Return New List(Of List(Of String))
                    Else
                        'In this case, we might have column headers. Exclude this possibility by checking if the line might be columns and if we skipped sufficient lines to include all column headerlines
                        Dim Line() As String = Split(sr.ReadLine)
                        ' After the header, lines in which no field passes TryGetNumericValue are
                        ' column headers. The first line with any numeric field ends them and is
                        ' left for ReadColumns. The literal 0.0 is passed ByRef as a temporary, so
                        ' the parsed value is discarded.
                        If Line.Any(Function(s As String) TryGetNumericValue(s, 0.0)) Then
                            Return New List(Of List(Of String))
                        Else
                            'In this case we have reached the possible column headerline. All alterations may be done now, so read them all in
                            Dim cls As New List(Of List(Of String))
                            Do
                                ' Each column header line is kept as its own unpadded field list,
                                ' so these lists may differ in length from each other and from
                                ' Columns.
                                cls.Add(Line.ToList)
                                If sr.EndOfStream Then
                                    Exit Do
                                End If
                                Line = Split(sr.ReadLine)
                            Loop Until Line.Any(Function(s As String) TryGetNumericValue(s, 0.0))
                            Return cls
                        End If
                    End If
                End If
            End Using
        End Using
    End Function
    ''' <summary> Reads a columntextfile contained in "File" into the class's columns List(Of List(Of Double)) </summary>
    ''' <remarks>The lines are split using the delimiter given to the constructor; fields that are not numeric and missing fields become NaN</remarks>
    Private Function ReadColumns(File As String) As List(Of List(Of Double))
        Using fs As New FileStream(File, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
                If sr.EndOfStream Then 'In this case, there is no data, only header and columnheader. Return empty list of columns
                    Return New List(Of List(Of Double))
                Else
                    ' The skip count must match what ReadHeader and ReadColumnHeader consumed. The
                    ' line that ended each of their loops was not counted, so it is read here as
                    ' data.
                    For i = 1 To HeaderCount + Columnheaders.Count
                        'Skip the header lines and the columnheader lines in each identical file. They only inflate what we originally expected as columns, as well as what we assume to be the end of file.
                        sr.ReadLine()
                    Next
                    If sr.EndOfStream Then 'In this case, there is no data, only whatever we just tossed away as headerlines and columnheaders. Return empty list of columns
                        Return New List(Of List(Of Double))
                    Else
                        Dim Rows As New List(Of List(Of Double))
                        Dim MaxColumns As Integer = 0
                        Do
                            Dim s() As String = Split(sr.ReadLine)
                            Dim i(s.Count - 1) As Double
                            For j = 0 To s.Count - 1
                                ' A field that does not parse becomes NaN in place, so later
                                ' fields keep their column position.
                                If Not TryGetNumericValue(s(j), i(j)) Then
                                    i(j) = Double.NaN
                                End If
                            Next
                            If i.Count > MaxColumns Then
                                MaxColumns = i.Count
                            End If
                            Rows.Add(i.ToList)
                        Loop Until sr.EndOfStream

                        Dim Cols As New List(Of List(Of Double))
                        For i = 1 To MaxColumns
                            Cols.Add(New List(Of Double))
                        Next
                        For Row As Integer = 0 To Rows.Count - 1
                            For Col As Integer = 0 To MaxColumns - 1
                                ' Short rows are padded with NaN so every column has one value per
                                ' data row. Example: if every field parses, rows "1 5 3" and "2"
                                ' give columns {1, 2}, {5, NaN} and {3, NaN}.
                                If Col < Rows(Row).Count Then
                                    Cols(Col).Add(Rows(Row)(Col))
                                Else
                                    Cols(Col).Add(Double.NaN)
                                End If
                            Next
                        Next
                        Return Cols
                    End If
                End If
            End Using
        End Using
    End Function
    Public Sub New(Textfile As String, Delimiter As enDelimiter)
        Me.Delimiter = Delimiter
        Me.Headerlines = ReadHeader(Textfile)
        Me.HeaderCount = Me.Headerlines.Count
        Me.Columnheaders = ReadColumnHeader(Textfile)
        ' Order matters here. ReadColumns skips HeaderCount plus Columnheaders.Count lines, so
        ' both must be known first. Each reader reopens the file, so it must not change during
        ' construction.
        Me.Columns = ReadColumns(Textfile)
    End Sub
End Class
End Namespace
