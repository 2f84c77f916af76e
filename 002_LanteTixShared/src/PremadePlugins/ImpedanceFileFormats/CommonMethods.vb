Namespace PremadePlugins.ImpedanceFileFormats
Friend Module CommonMethods
#Region "Byte-Wise File Searching"
    ''' <summary>
    ''' Match state for one pattern while it is searched chunk by chunk. This is a Structure, so a
    ''' list element read into a variable is a copy and must be written back to the list to keep its
    ''' progress.
    ''' </summary>
    Private Structure SearchPattern
        Public ReadOnly Pattern As Byte()
        Public ReadOnly PatternLength As Integer
        Dim CurrentIndex As Integer
        Dim WasFound As Boolean
        Sub New(pattern As Byte())
            Me.Pattern = pattern
            PatternLength = pattern.Length
            CurrentIndex = 0
            WasFound = False
        End Sub
    End Structure
    ''' <summary>
    ''' Returns the length of the longest pattern prefix that ends with value, given that the last
    ''' matched bytes equal the first matched bytes of the pattern and value did not extend them.
    ''' </summary>
    Private Function NextMatchIndex(pattern As Byte(), matched As Integer, value As Byte) As Integer
        For n = matched To 1 Step -1
            If pattern(n - 1) <> value Then Continue For
            Dim k = 0
            While k < n - 1 AndAlso pattern(k) = pattern(matched - n + 1 + k)
                k += 1
            End While
            If k = n - 1 Then Return n
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Searches forward from the current stream position. On success the stream is left on the last
    ''' byte of the match; on failure it is left at the end. An empty pattern returns True without
    ''' moving the stream.
    ''' </summary>
    Public Function FindPattern(input As IO.Stream, pattern As Byte()) As Boolean
        'Check parameters
        If Not input.CanSeek Then Throw New NotSupportedException("Stream does not support seeking")

        Dim patternLength = pattern.Length

        If patternLength = 0 Then Return True

        Dim currentIndex = 0

        ' The upper bound is inclusive, so the buffer holds 67,108,865 bytes (64 MiB + 1). It is
        ' allocated on every call.
        Dim buffer = New Byte(0 To 67108864) {}

        Do

            Dim position0 = input.Position
            Dim nread = input.Read(buffer, 0, buffer.Length)

            ' End of stream with no complete match. A partial match carries over from the previous
            ' chunk because currentIndex persists between reads.
            If nread = 0 Then Return False

            For i = 0 To nread - 1
                If buffer(i) = pattern(currentIndex) Then
                    currentIndex += 1
                    If currentIndex = patternLength Then
                        'Found the Pattern => Stream Position to pattern end
                        input.Seek(position0 + i, IO.SeekOrigin.Begin)
                        Return True
                    End If
                Else
                    currentIndex = NextMatchIndex(pattern, currentIndex, buffer(i))
                End If
            Next

        Loop
    End Function

    ''' <summary>
    ''' Searches in the stream for the patterns in searchPattern. Returns true, if ALL of the pattern were found, false otherwise.
    ''' </summary>
    ''' <param name="input">Stream in which the patterns will be search</param>
    ''' <param name="searchPattern">Search patterns</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function FindPattern(input As IO.Stream, ParamArray searchPattern As Byte()()) As Boolean
        'Check parameters
        If Not input.CanSeek Then Throw New NotSupportedException("Stream does not support seeking")

        ' No patterns, or only null or empty ones, count as all found.
        If searchPattern.Length = 0 Then Return True

        Dim patternList As New List(Of SearchPattern)

        For Each pattern In searchPattern
            If pattern IsNot Nothing AndAlso pattern.Length > 0 Then patternList.Add(New SearchPattern(pattern))
        Next

        Dim numPatterns = patternList.Count

        If numPatterns = 0 Then Return True


        ' Same inclusive bound as above: 67,108,865 bytes per call.
        Dim buffer = New Byte(0 To 67108864) {}

        'Read chunk wise the buffer and search for the patterns.

        Do

            Dim position0 = input.Position
            Dim nread = input.Read(buffer, 0, buffer.Length)

            If nread = 0 Then Return False

            ' Each pattern scans the whole chunk on its own, so patterns may overlap and their
            ' order in the file does not matter. A pattern found in an earlier chunk stays found.
            Dim foundAll = True

            For patternIndex = 0 To numPatterns - 1
                Dim pattern = patternList(patternIndex)

                'Check if the current pattern was already found.
                If Not pattern.WasFound Then
                    For i = 0 To nread - 1
                        If buffer(i) = pattern.Pattern(pattern.CurrentIndex) Then
                            pattern.CurrentIndex += 1
                            If pattern.CurrentIndex = pattern.PatternLength Then pattern.WasFound = True 'Found the Pattern => WasFound = True
                        Else
                            pattern.CurrentIndex = NextMatchIndex(pattern.Pattern, pattern.CurrentIndex, buffer(i))
                        End If
                        If pattern.WasFound Then Exit For
                    Next
                End If

                'Keep the search state for the next chunk
                patternList(patternIndex) = pattern

                'Check if we found the pattern.
                foundAll = foundAll AndAlso pattern.WasFound

            Next

            'If all patterns were found we stop the search here and return True
            If foundAll Then Return True

        Loop
    End Function

    ''' <summary>
    ''' Tests if the current stream contents are ASCII text
    ''' </summary>
    ''' <param name="input">IO Stream containing the file</param>
    ''' <param name="testLength">The number of bytes that should be scanned</param>
    ''' <param name="ratio">The ratio of ascii symbols the file should contain for it to be classified ASCII. Example: 90 </param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function IsASCIIText(input As IO.Stream, testLength As Integer, ratio As Integer) As Boolean
        ' Reads up to testLength bytes from the current position and does not rewind, so callers
        ' must seek before parsing.
        Dim buffer = New Byte(0 To testLength - 1) {}
        Dim countASCII As Integer = 0, countTotal As Integer = 0
        Dim length = input.Read(buffer, 0, testLength)

        For i = 0 To length - 1
            Dim tmp = buffer(i)
            countTotal += 1
            ' Tab, LF, CR and bytes 32 to 127 count as text. With 16384 bytes and a ratio of 90,
            ' at least 14746 of them must qualify.
            If tmp = 9 OrElse tmp = 10 OrElse tmp = 13 OrElse ((tmp >= 32) AndAlso (tmp <= 127)) Then countASCII += 1
        Next
        ' An empty stream gives 0/0 = NaN here, and NaN >= ratio is False, so empty input is not
        ' text.
        Return 100 * (countASCII / countTotal) >= ratio
    End Function
#End Region
End Module
End Namespace
