' Records a plugin file's identity as a Base64 SHA-256 hash of its bytes plus its UTC write and
' creation times, and keeps such records in a collection searchable by file name.
Imports System.IO

Namespace PluginValidation
<Serializable()> Public Class KnownPlugin
    Public Property Filename As String
    Public Property Hash As String
    Public Property ChangeDate As DateTime
    Public Property CreationDate As DateTime
    Public Property IsActive As Boolean

    ''' <summary>
    ''' Returns Nothing when the file does not exist; IsActive keeps its default of False.
    ''' </summary>
    Public Shared Function FromFile(Filename As String) As KnownPlugin
        Dim f As New FileInfo(Filename)
        If f.Exists Then
            Dim Bytes = File.ReadAllBytes(Filename)
            Dim Hash As Byte()
            Using SHA256 As New System.Security.Cryptography.SHA256CryptoServiceProvider
                Hash = SHA256.ComputeHash(Bytes)
            End Using
            Dim ToReturn As New KnownPlugin
            ToReturn.Filename = Filename
            ToReturn.Hash = Convert.ToBase64String(Hash)
            ToReturn.ChangeDate = f.LastWriteTimeUtc
            ToReturn.CreationDate = f.CreationTimeUtc
            Return ToReturn
        Else
            Return Nothing
        End If
    End Function
End Class

Public Class KnownPluginCollection
    Inherits ObjectModel.Collection(Of KnownPlugin)

    ''' <summary>
    ''' Matching compares the stored path string directly, so a relative or otherwise differently
    ''' written path to the same file is not found.
    ''' </summary>
    Public Overloads Function Contains(Filename As String) As Boolean
        For Each v In Me
            If v.Filename = Filename Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first record with that file name, or Nothing.
    ''' </summary>
    Public Function GetPlugin(Filename As String) As KnownPlugin
        For Each v In Me
            If v.Filename = Filename Then
                Return v
            End If
        Next
        Return Nothing
    End Function
End Class
End Namespace
