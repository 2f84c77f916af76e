Namespace Tools
    ''' <summary>
    ''' Shared helpers for number parsing and hash combining.
    ''' </summary>
    Public Class Tools

        ''' <summary>Converts a string containing numbers with . and , to a double value correctly.</summary>
        ''' <param name="s">The string to convert, which can contain numbers with both . and ,</param>
        ''' <returns>The double number from the string.</returns>
        Public Shared Function ConvertToDouble(ByVal s As String) As Double

            ' Both separators are mapped to the current culture's decimal separator, so "3,5" and
            ' "3.5" both give 3.5. A digit-grouping character becomes a decimal separator too, so
            ' "1,234.5" ends up with two separators and yields NaN.
            If System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator = "," Then
                s = Replace(s, ".", ",")
            Else
                s = Replace(s, ",", ".")
            End If

            Dim ret As Double
            ' Parsing uses the current culture. Unparseable, empty or Nothing input returns NaN
            ' instead of throwing. Callers must test with Double.IsNaN, because NaN never equals
            ' itself.
            If Double.TryParse(s, ret) Then
                Return ret
            Else
                Return Double.NaN
            End If

        End Function

        ''' <summary>Combines 2 hashes into a new hash.</summary>
        ''' <param name="h1">The hash 1.</param>
        ''' <param name="h2">The hash 2.</param>
        Public Shared Function CombineHashes(ByVal h1 As Integer, ByVal h2 As Integer) As Integer

            ' The running value is a Long so that multiplying by 31 cannot raise VB's default
            ' Integer overflow exception. AppendHash folds it back into Integer range after every
            ' step. Example: (1, 2) gives 17*31+1 = 528, then 528*31+2 = 16370. (2, 1) gives
            ' 16400, so order matters.
            Dim result As Long = 17

            AppendHash(result, h1)
            AppendHash(result, h2)

            Return BoundInt(result)

        End Function

        ''' <summary>Combines 3 hashes into a new hash.</summary>
        ''' <param name="h1">The hash 1.</param>
        ''' <param name="h2">The hash 2.</param>
        ''' <param name="h3">The hash 3.</param>
        Public Shared Function CombineHashes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer) As Integer

            Dim result As Long = 17

            AppendHash(result, h1)
            AppendHash(result, h2)
            AppendHash(result, h3)

            Return BoundInt(result)

        End Function

        ''' <summary>Combines 4 hashes into a new hash.</summary>
        ''' <param name="h1">The hash 1.</param>
        ''' <param name="h2">The hash 2.</param>
        ''' <param name="h3">The hash 3.</param>
        ''' <param name="h4">The hash 4.</param>
        Public Shared Function CombineHashes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer, ByVal h4 As Integer) As Integer

            Dim result As Long = 17

            AppendHash(result, h1)
            AppendHash(result, h2)
            AppendHash(result, h3)
            AppendHash(result, h4)

            Return BoundInt(result)

        End Function


        ''' <summary>Combines 5 hashes into a new hash.</summary>
        ''' <param name="h1">The hash 1.</param>
        ''' <param name="h2">The hash 2.</param>
        ''' <param name="h3">The hash 3.</param>
        ''' <param name="h4">The hash 4.</param>
        ''' <param name="h5">The hash 5.</param>
        Public Shared Function CombineHashes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer, ByVal h4 As Integer, ByVal h5 As Integer) As Integer

            Dim result As Long = 17

            AppendHash(result, h1)
            AppendHash(result, h2)
            AppendHash(result, h3)
            AppendHash(result, h4)
            AppendHash(result, h5)

            Return BoundInt(result)

        End Function

        ''' <summary>Combines 6 hashes into a new hash.</summary>
        ''' <param name="h1">The hash 1.</param>
        ''' <param name="h2">The hash 2.</param>
        ''' <param name="h3">The hash 3.</param>
        ''' <param name="h4">The hash 4.</param>
        ''' <param name="h5">The hash 5.</param>
        ''' <param name="h6">The hash 6.</param>
        Public Shared Function CombineHashes(ByVal h1 As Integer, ByVal h2 As Integer, ByVal h3 As Integer, ByVal h4 As Integer, ByVal h5 As Integer, ByVal h6 As Integer) As Integer

            Dim result As Long = 17

            AppendHash(result, h1)
            AppendHash(result, h2)
            AppendHash(result, h3)
            AppendHash(result, h4)
            AppendHash(result, h5)
            AppendHash(result, h6)

            Return BoundInt(result)

        End Function

        ''' <summary>Combines multiple hashes into a new hash.</summary>
        ''' <param name="hashes">The Hash values to combine</param>
        Public Shared Function CombineHashes(ByVal ParamArray hashes As Integer()) As Integer

            Dim result As Long = 17

            ' An empty array returns 17. The same sequence gives the same value as the fixed-count
            ' overloads, so callers may mix them.
            For i As Integer = 0 To hashes.Length - 1
                AppendHash(result, hashes(i))
            Next

            Return BoundInt(result)

        End Function

        ''' <summary>
        ''' If hash is within Integer range on entry, it is within range on exit. The fold is not
        ''' plain 32-bit wraparound: hash = 100000000 gives c = 3100000000, which folds to
        ''' Integer.MinValue + (3100000000 Mod Integer.MaxValue) = -1194967295. Changing the fold
        ''' changes every combined hash.
        ''' </summary>
        Private Shared Sub AppendHash(ByRef hash As Long, h As Integer)

            Dim c As Long = hash * 31

            If hash < 0 AndAlso c < Integer.MinValue Then
                ' c Mod a negative Long lies in (-2^31, 0], so adding Integer.MaxValue lands in
                ' [0, Integer.MaxValue].
                c = Integer.MaxValue + c Mod (CLng(Integer.MinValue))
            ElseIf hash > 0 AndAlso c > Integer.MaxValue Then
                c = Integer.MinValue + c Mod (CLng(Integer.MaxValue))
            End If

            ' Both terms are within Integer range here, so the Long sum cannot overflow.
            c += h

            If c < Integer.MinValue Then
                c = Integer.MaxValue + c Mod (CLng(Integer.MinValue))
            ElseIf c > Integer.MaxValue Then
                c = Integer.MinValue + c Mod (CLng(Integer.MaxValue))
            End If

            hash = c

        End Sub

        ''' <summary>
        ''' Clamps out-of-range values instead of letting CInt throw OverflowException.
        ''' </summary>
        Private Shared Function BoundInt(ByVal l As Long) As Integer
            If l < Integer.MinValue Then
                Return Integer.MinValue
            ElseIf l > Integer.MaxValue Then
                Return Integer.MaxValue
            Else
                Return CInt(l)
            End If
        End Function

    End Class
End Namespace
