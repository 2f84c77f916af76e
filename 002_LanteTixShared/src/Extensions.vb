''' <summary>
''' Formats booleans as Yes/No text and turns metadata into display lines. OutputMetadataList
''' appends one line per non-null item, and each line is built by FormatMetadataLine using the
''' caller's name-to-display-name lookup.
''' </summary>
Public Module Extensions
    <System.Runtime.CompilerServices.Extension>
    Public Function ToYesNo(ByVal [bool] As Boolean) As String
        If [bool] Then
            Return "Yes"
        Else
            Return "No"
        End If
    End Function

    Public Function FormatMetadataLine(metadata As LanteTix_SDK.Common.Metadata, getDisplayNameFunction As Func(Of String, String)) As String
        Dim displayName As String = getDisplayNameFunction(metadata.Name)
        ' If Value is numeric, G8 keeps at most eight significant digits, e.g. 3.14159265 prints
        ' as 3.1415927.
        Return $"{displayName}: {metadata.Value:G8}"
    End Function

    Public Sub OutputMetadataList(metadata As LanteTix_SDK.Common.MetadataCollection, sb As Text.StringBuilder, getDisplayNameFunction As Func(Of String, String))
        ' The DirectCast selects the IReadOnlyCollection overload below instead of calling this
        ' one again. It throws if the collection does not implement that interface.
        OutputMetadataList(DirectCast(metadata, IReadOnlyCollection(Of LanteTix_SDK.Common.Metadata)), sb, getDisplayNameFunction)
    End Sub


    Public Sub OutputMetadataList(metadata As IReadOnlyCollection(Of LanteTix_SDK.Common.Metadata), sb As Text.StringBuilder, getDisplayNameFunction As Func(Of String, String))
        ' A Nothing collection appends nothing, and Nothing entries are skipped, so the builder
        ' only receives complete lines.
        If metadata IsNot Nothing Then
            For Each md As LanteTix_SDK.Common.Metadata In metadata
                If md IsNot Nothing Then
                    sb.AppendLine(FormatMetadataLine(md, getDisplayNameFunction))
                End If
            Next
        End If
    End Sub

End Module
