Imports System.Text

Namespace Security
Module modSecurityMisc
    ''' <summary>
    ''' Every Byte is 256 options -&gt; Every Hex input digit is 16 options.
    ''' It is therefore safe to write every byte as two hex digits and then use a substitution table to make changes to every digit.
    ''' </summary>
    Friend Function Bytes_To_String(ByVal bytes_Input() As Byte, _
                                    ByVal FillReplacer As deleFillReplacer) As String
        'this dictionary holds the replacements. Every (hex) digit (=char) is replaced with another digit.
        Dim Replacer As New Dictionary(Of String, String)
        ' Overrides assign a new dictionary through the ByRef parameter, so Replacer refers to
        ' theirs after this call.
        FillReplacer(Replacer)

        Dim sb As New StringBuilder(bytes_Input.Length * 2)
        For Each _byte In bytes_Input
            Dim part As String = Hex(_byte)
            'avoid missing leading zeros
            If part.Length Mod 2 = 1 Then part = "0" & part
            sb.Append(part)
        Next
        Dim HexString As String = sb.ToString()

        'one character at a time
        Dim Retval As String = ""
        For i As Integer = 0 To HexString.Count - 1
            ' The table must hold all sixteen uppercase hex digits; a missing one throws
            ' KeyNotFoundException.
            Retval &= Replacer(HexString(i))
        Next
        'release the dictionary contents
        Replacer.Clear()

        Return Retval
    End Function

    Friend Delegate Sub deleFillReplacer(ByRef Replacer As Dictionary(Of String, String))
End Module
End Namespace
