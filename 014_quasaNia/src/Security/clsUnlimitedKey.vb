' Configures a key type without a day count by overriding clsBaseKey members. GetDataForFile packs
' name, company and a hash from GetKeyHash behind the three identifier bytes, and
' DisectDataFromFile reads those three fields back. The layout is the same as clsTimeLimitedKey's,
' without the trailing Int32. Conversion, size and parse failures are reported through the ByRef
' Success flag.
Imports System.IO
Namespace Security
''' <summary>
''' A key that has no (practical) time limit
''' </summary>
Public Class clsUnlimitedKey
    Inherits clsBaseKey

    Protected Overrides ReadOnly Property CompanySalt As String
        Get
            Return "<COMPANY_SALT_UNLIMITED>"
        End Get
    End Property

    ''' <summary>
    ''' Replaces the ByRef argument with a new table that maps each of the sixteen hex digits to a
    ''' distinct character.
    ''' </summary>
    Protected Overrides Sub FillReplacer(ByRef Replacer As Generic.Dictionary(Of String, String))
        Replacer = New Generic.Dictionary(Of String, String)
        Replacer.Add("A", "P")
        Replacer.Add("B", "3")
        Replacer.Add("C", "G")
        Replacer.Add("D", "E")
        Replacer.Add("E", "8")
        Replacer.Add("F", "2")
        Replacer.Add("0", "M")
        Replacer.Add("1", "F")
        Replacer.Add("2", "X")
        Replacer.Add("3", "T")
        Replacer.Add("4", "5")
        Replacer.Add("5", "K")
        Replacer.Add("6", "C")
        Replacer.Add("7", "4")
        Replacer.Add("8", "Q")
        Replacer.Add("9", "H")
    End Sub

    Protected Overrides ReadOnly Property Key As Byte()
        Get
            'placeholder for the 32-byte key
            Dim Retval(31) As Byte
            Return Retval
        End Get
    End Property

    Protected Overrides ReadOnly Property MechanismIdentifier As Byte()
        Get
            Return New Byte() {7, 15, 66}
        End Get
    End Property

    ''' <summary>
    ''' The three identifying factors (Name, Company, Key)
    ''' </summary>
    ''' <value>Three strings, where the third will be scrambled to make sure it can not be decoded.</value>
    Protected Overrides ReadOnly Property SplitKey As String()
        Get
            Return New String() {"K", "E", "X"}
        End Get
    End Property

    Protected Overrides Function DisectDataFromFile(Contents() As Byte, ByRef Success As Boolean) As Object()
        Success = True
        ' Three slots: name, company and hash bytes. After a failed read, the remaining slots stay
        ' Nothing.
        Dim retval(2) As Object

        Try
            Using mstr As New MemoryStream(Contents)
                Using br As New BinaryReader(mstr)
                    ' As in clsTimeLimitedKey, parsing starts at the name's length byte, after the
                    ' identifier bytes.
                    Dim len As Byte = br.ReadByte()
                    retval(0) = System.Text.Encoding.Unicode.GetString(br.ReadBytes(len))
                    len = br.ReadByte()
                    retval(1) = System.Text.Encoding.Unicode.GetString(br.ReadBytes(len))
                    len = br.ReadByte()
                    retval(2) = br.ReadBytes(len)

                    ' The data must end right after the hash. Output from clsTimeLimitedKey
                    ' carries four more bytes for its day count, so it fails here.
                    If mstr.Position < mstr.Length Then Success = False
                End Using
            End Using
        Catch ex As Exception
            Success = False
        End Try

        Return retval
    End Function

    Protected Overrides Function GetDataForFile(ByVal Identifier() As Object, ByRef Success As Boolean) As Byte()
        Dim Name As String = ""
        Dim Company As String = ""
        Success = True
        ' Five identifiers are needed. Indices 2 to 4 are only checked for conversion to String.
        If Identifier.Count < 5 Then
            Success = False
            Return New Byte() {}
        End If


        Dim CouldConvert As Boolean = True
        Try
            Name = CType(Identifier(0), String)
            Company = CType(Identifier(1), String)
            Dim DateText As String = CType(Identifier(2), String)
            Dim Comment As String = CType(Identifier(3), String)
            Dim LicenseNumber As String = CType(Identifier(4), String)
            'the indices 2&3 are handled in Utilities_Credits. No need for the dates here,
            'the decision of presence should be made there.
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

            ' Sized exactly to 3 identifier bytes, 3 length bytes and the data, because the
            ' MemoryStream cannot grow past Retval. For "Ann" (6 bytes), "X" (2 bytes) and a
            ' 32-byte hash, this is 6+2+32+6 = 46 bytes.
            Dim Retval(arrName.Count + 1 + arrComp.Count + 1 + arrKey.Count + 1 + 3 - 1) As Byte

            Using mstr As New MemoryStream(Retval)
                Using bw As New BinaryWriter(mstr)
                    bw.Write(MechanismIdentifier)
                    bw.Write(CType(arrName.Count, Byte))
                    bw.Write(arrName)
                    bw.Write(CType(arrComp.Count, Byte))
                    bw.Write(arrComp)
                    bw.Write(CType(arrKey.Count, Byte))
                    bw.Write(arrKey)
                End Using
            End Using
            Return Retval
        Catch ex As Exception
            Success = False
            Return New Byte() {}
        End Try

    End Function

End Class
End Namespace
