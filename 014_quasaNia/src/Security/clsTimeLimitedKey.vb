' Configures a key type that also records a number of days, by overriding clsBaseKey members.
' GetDataForFile packs name, company, a hash from GetKeyHash and the day count into one byte array
' headed by MechanismIdentifier. DisectDataFromFile reads those four fields back. Conversion, size
' and parse failures are reported through the ByRef Success flag, so callers must check it before
' using the result.
Imports System.IO
Namespace Security
''' <summary>
''' A key, where the holder can decide for how long it should be valid (in days)
''' </summary>
Public Class clsTimeLimitedKey
     Inherits clsBaseKey

    Protected Overrides ReadOnly Property CompanySalt As String
        Get
            Return "<COMPANY_SALT_TIME_LIMITED>"
        End Get
    End Property

    ''' <summary>
    ''' Assigns a new dictionary to the ByRef argument, so the caller's variable ends up holding
    ''' this table. The sixteen hex-digit keys map to sixteen distinct characters.
    ''' </summary>
    Protected Overrides Sub FillReplacer(ByRef Replacer As Generic.Dictionary(Of String, String))
        Replacer = New Generic.Dictionary(Of String, String)
        Replacer.Add("A", "Z")
        Replacer.Add("B", "5")
        Replacer.Add("C", "H")
        Replacer.Add("D", "W")
        Replacer.Add("E", "K")
        Replacer.Add("F", "9")
        Replacer.Add("0", "F")
        Replacer.Add("1", "X")
        Replacer.Add("2", "P")
        Replacer.Add("3", "A")
        Replacer.Add("4", "3")
        Replacer.Add("5", "E")
        Replacer.Add("6", "N")
        Replacer.Add("7", "T")
        Replacer.Add("8", "B")
        Replacer.Add("9", "L")
    End Sub

    Protected Overrides ReadOnly Property Key As Byte()
        Get
            'placeholder for the 32-byte key
            Return New Byte(31) {}
        End Get
    End Property

    ''' <summary>
    ''' These are the first three bytes of GetDataForFile's output. Each derived key class returns
    ''' its own bytes here.
    ''' </summary>
    Protected Overrides ReadOnly Property MechanismIdentifier As Byte()
        Get
            Return New Byte() {34, 97, 36}
        End Get
    End Property

    Protected Overrides ReadOnly Property SplitKey As String()
        Get
            Return New String() {"W", "N", "3"}
        End Get
    End Property

    Protected Overrides Function GetDataForFile(ByVal Identifier() As Object, ByRef Success As Boolean) As Byte()
        'two strings, one integer

        Dim Name As String = ""
        Dim Company As String = ""
        Dim Days As Integer = 0
        Success = True
        ' Six identifiers are needed: name, company, three further strings, and the day count at
        ' index 5.
        If Identifier.Count < 6 Then
            Success = False
            Return New Byte() {}
        End If


        ' The casts at indices 2 to 4 only test that those values convert to String. A value that
        ' cannot convert, such as non-numeric text at index 5, clears Success and yields an empty
        ' array.
        Dim CouldConvert As Boolean = True
        Try
            Name = CType(Identifier(0), String)
            Company = CType(Identifier(1), String)
            Dim DateText As String = CType(Identifier(2), String)
            Dim Comment As String = CType(Identifier(3), String)
            Dim Other As String = CType(Identifier(4), String)
            'the indices 2-4 are handled elsewhere
            Days = CType(Identifier(5), Integer)
        Catch ex As Exception
            CouldConvert = False
        End Try
        If CouldConvert = False Then
            Success = False
            Return New Byte() {}
        End If

        Try
            Dim arrName() As Byte = System.Text.Encoding.Unicode.GetBytes(Name)
            Dim arrComp() As Byte = System.Text.Encoding.Unicode.GetBytes(Company)
            Dim arrKey As Byte() = GetKeyHash(Identifier)
            '4 2 2 4 3 4(=18-1+1)
            Dim Retval(arrName.Count + 1 + arrComp.Count + 1 + arrKey.Count + 1 + 4 - 1 + 3 - 1 + 1) As Byte

            ' The stream wraps Retval without growing, so Retval must match the written bytes
            ' exactly: 3 identifier bytes, 3 length bytes, the data and a 4-byte day count. For
            ' example, "Ann" (6 bytes in UTF-16), "X" (2 bytes) and a 32-byte hash give 6+2+32+10
            ' = 50. A single length byte cannot record a name longer than 127 characters.
            Using mstr As New MemoryStream(Retval)
                Using bw As New BinaryWriter(mstr)
                    bw.Write(MechanismIdentifier)
                    bw.Write(CType(arrName.Count, Byte))
                    bw.Write(arrName)
                    bw.Write(CType(arrComp.Count, Byte))
                    bw.Write(arrComp)
                    bw.Write(CType(arrKey.Count, Byte))
                    bw.Write(arrKey)
                    bw.Write(Days)
                End Using
            End Using
            Return Retval
        Catch ex As Exception
            Success = False
            Return New Byte() {}
        End Try

    End Function

    Protected Overrides Function DisectDataFromFile(ByVal Contents As Byte(), ByRef Success As Boolean) As Object()
        Success = True
        ' Four slots: name, company, hash bytes and days. After a failure, only the fields read so
        ' far are set.
        Dim retval(3) As Object

        Try
            Using mstr As New MemoryStream(Contents)
                Using br As New BinaryReader(mstr)
                    ' Reading starts at the name's length byte, so Contents must not include the
                    ' three identifier bytes written first by GetDataForFile.
                    Dim len As Byte = br.ReadByte()
                    retval(0) = System.Text.Encoding.Unicode.GetString(br.ReadBytes(len))
                    len = br.ReadByte()
                    retval(1) = System.Text.Encoding.Unicode.GetString(br.ReadBytes(len))
                    len = br.ReadByte()
                    retval(2) = br.ReadBytes(len)
                    'When the keyhashlength is zero, this still throws no exception.
                    'Have to live with that...
                    retval(3) = br.ReadInt32

                    ' Leftover bytes mean the layout does not match. Too few bytes for the Int32
                    ' make ReadInt32 throw, which also ends in failure.
                    If mstr.Position < mstr.Length Then Success = False
                End Using
            End Using
        Catch ex As Exception
            Success = False
        End Try

        Return retval
    End Function

End Class
End Namespace
