Imports System.IO
Imports System.Text.RegularExpressions

Namespace FileHandling
Public Class ColTextfile
    Public Enum enDelimiter
        Whitespace
        Tab
        Comma
        Fullstop
    End Enum

    Public Property Headerlines As List(Of String)
    Default Public ReadOnly Property Column(Index As Integer) As List(Of String)
        Get
            Return Columns(Index)
        End Get
    End Property
    Public Property Columns As List(Of List(Of String))
    Public ReadOnly Property Filename As String
        Get
            Return Path.GetFileName(_Filename)
        End Get
    End Property
    Private _Filename As String

    Public ReadOnly Property FullFilename As String
        Get
            Return _Filename
        End Get
    End Property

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
                    If Split(Line).Count > 1 Then 'This is the first line with any content. As content in headers is only expected at the beginning, this one must be column data in a file with header
                        Return New List(Of String)
                    Else
                        ' Header lines are the leading lines that split into at most one field,
                        ' empty lines included. The line that ends this loop is not added, so
                        ' ReadColumns reads it as the first data row. If every line has one field,
                        ' the whole file is header and Columns ends up empty.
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
    ''' <summary> Reads a columntextfile contained in "File" into the class's columns List(Of List(Of String)) </summary>
    ''' <remarks>The lines are split using the delimiter given to the constructor; rows with fewer fields are padded with empty strings</remarks>
    Private Function ReadColumns(File As String) As List(Of List(Of String))
        Using fs As New FileStream(File, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)
                If sr.EndOfStream Then 'In this case, there is no data, only header. Return empty list of columns
                    Return New List(Of List(Of String))
                Else
                    For i = 1 To HeaderCount
                        'Skip the header lines in each identical file. They only inflate what we originally expected as columnheaders, as well as what we assume to be the end of column header lines.
                        sr.ReadLine()
                    Next
                    If sr.EndOfStream Then 'In this case, there is neither data nor columnheader, only whatever we just tossed away as headerlines. Return empty list of columns
                        Return New List(Of List(Of String))
                    Else
                        Dim Rows As New List(Of List(Of String))
                        Dim MaxColumns As Integer = 0
                        Do
                            Dim s() As String = Split(sr.ReadLine)
                            If s.Count > MaxColumns Then
                                MaxColumns = s.Count
                            End If
                            Rows.Add(s.ToList)
                        Loop Until sr.EndOfStream

                        Dim Cols As New List(Of List(Of String))
                        For i = 1 To MaxColumns
                            Cols.Add(New List(Of String))
                        Next
                        For Row As Integer = 0 To Rows.Count - 1
                            For Col As Integer = 0 To MaxColumns - 1
                                ' Rows shorter than the widest row are padded with "", so every
                                ' column holds one entry per data row. Example: rows {"a","b","c"}
                                ' and {"d"} give columns {"a","d"}, {"b",""} and {"c",""}.
                                If Col < Rows(Row).Count Then
                                    Cols(Col).Add(Rows(Row)(Col))
                                Else
                                    Cols(Col).Add("")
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
        ' Delimiter and HeaderCount must be set before this call, because ReadColumns skips
        ' exactly HeaderCount lines. The file is opened a second time here and must not change in
        ' between.
        Me.Columns = ReadColumns(Textfile)
        _Filename = Textfile
    End Sub
End Class
End Namespace
