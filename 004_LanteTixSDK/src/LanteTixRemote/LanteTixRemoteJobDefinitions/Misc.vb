Imports System.IO
Imports System.IO.Compression
Imports System.ServiceModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
<CallbackBehavior(IncludeExceptionDetailInFaults:=True)>
Public Module Misc
    ''' <summary>
    ''' Returns the <paramref name="text"/> as GZip compressed raw bytes.
    ''' </summary>
    ''' <param name="text"></param>
    ''' <returns></returns>
    Public Function Compress(text As String) As Byte()
        ' Order matters. Closing the GZip stream writes the final block and trailer, and ToArray
        ' still works after FMS is closed, so the result is complete.
        Using FMS As New MemoryStream
            Using gzs As New GZipStream(FMS, CompressionMode.Compress)
                Using sw As New StreamWriter(gzs)
                    sw.Write(text)
                End Using
            End Using
            Return FMS.ToArray
        End Using
    End Function

End Module
End Namespace
