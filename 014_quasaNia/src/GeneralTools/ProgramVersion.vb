' Holds a four-part dotted version number as a fixed array of four integers and compares two
' versions part by part. Parse splits a string on dots, reads at most the first four parts as
' integers, leaves any missing parts at zero, and passes the array to the private constructor,
' which accepts exactly four entries. IsNewerThan and IsOlderThan read the other instance's array
' through the protected ValuesArray property and decide at the first part that differs.
Namespace GeneralTools
    ''' <summary>
    ''' Represents a program version in the manner Major.Minor.SubMinor.SubSubMinor
    ''' </summary>
    Public Class ProgramVersion
        Private ReadOnly values() As Integer

        ''' <summary>
        ''' Private so that every instance comes from Parse, which always builds a four-element
        ''' array and keeps the four index-based properties in range.
        ''' </summary>
        Private Sub New(values() As Integer)
            If values Is Nothing OrElse values.Length <> 4 Then
                Throw New ArgumentException("Invalid values array")
            End If
            Me.values = values
        End Sub

        Public Shared Function Parse(version As String) As ProgramVersion

            If String.IsNullOrEmpty(version) Then
                Throw New ArgumentException(String.Format("{0} is not a valid version string (empty).", NameOf(version)))
            End If

            Dim versionStrings() As String = version.Split(New Char() {"."c})

            If versionStrings.Count < 1 Then
                Throw New ArgumentException(String.Format("{0} is not a valid version string (no parts).", NameOf(version)))
            End If

            ' Parts that are not given stay zero, so "2.5" becomes 2, 5, 0, 0.
            Dim values() As Integer = New Integer(3) {}

            ' Parts after the fourth are never read, so "1.2.3.4.5" becomes 1, 2, 3, 4.
            For i As Integer = 0 To Math.Min(4, versionStrings.Length) - 1
                ' TryParse writes straight into the array slot, and an empty part such as the
                ' middle of "1..2" fails and throws.
                If Integer.TryParse(versionStrings(i), values(i)) = False Then
                    Throw New ArgumentException(String.Format("{0} is not a valid version string (non-numeric parts).", NameOf(version)))
                End If
            Next

            Return New ProgramVersion(values)
        End Function

        Public ReadOnly Property Major As Integer
            Get
                Return Me.values(0)
            End Get
        End Property

        Public ReadOnly Property Minor As Integer
            Get
                Return Me.values(1)
            End Get
        End Property

        Public ReadOnly Property SubMinor As Integer
            Get
                Return Me.values(2)
            End Get
        End Property

        Public ReadOnly Property SubSubMinor As Integer
            Get
                Return Me.values(3)
            End Get
        End Property

        Protected ReadOnly Property ValuesArray As Integer()
            Get
                Return Me.values
            End Get
        End Property

        ''' <summary>
        ''' Compares numbers rather than text, most significant part first, so "1.10" is newer than
        ''' "1.9" because 10 &gt; 9 at index 1.
        ''' </summary>
        Public Function IsNewerThan(other As ProgramVersion) As Boolean
            For index As Integer = 0 To 3
                If Me.values(index) > other.ValuesArray(index) Then
                    Return True
                ElseIf Me.values(index) < other.ValuesArray(index) Then
                    Return False
                End If
            Next

            ' Every part matched, so equal versions are neither newer nor older.
            Return False
        End Function

        Public Function IsOlderThan(other As ProgramVersion) As Boolean
            For index As Integer = 0 To 3
                If Me.values(index) < other.ValuesArray(index) Then
                    Return True
                ElseIf Me.values(index) > other.ValuesArray(index) Then
                    Return False
                End If
            Next

            Return False
        End Function

    End Class

End Namespace
