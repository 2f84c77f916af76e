' Static helpers for write-access checks, exception text and the referenced SDK version. Both
' write checks write a small test file and delete it, and treat any exception as no access.
' CanWriteInFolder rejects a missing folder, while CanWriteInAppdata first creates
' clsRuntimeData.APPDATA.
Imports System.IO
Imports System.Reflection

Public Class clsTools
    Public Shared Function CanWriteInFolder(path As String) As Boolean
        Dim ret As Boolean = True
        Try
            If Directory.Exists(path) = False Then
                Return False
            End If
            ' If the write succeeds but the delete throws, the result is still False.
            File.WriteAllText(System.IO.Path.Combine(path, "Acctest.txt"), "test")
            File.Delete(System.IO.Path.Combine(path, "Acctest.txt"))
        Catch ex As Exception
            ret = False
        End Try
        Return ret
    End Function
    Public Shared Function ExToString(e As Exception) As String
        Dim ret As String
        ' Nothing gives an empty string. Otherwise the text joins message, target site, source and
        ' stack trace in that order under dashed headings.
        If IsNothing(e) = True Then
            ret = ""
        Else
            ret = "----------------- Exception -----------------" & Environment.NewLine & e.Message & Environment.NewLine &
                            Environment.NewLine &
                            "---------------- Target site ----------------" & Environment.NewLine & e.TargetSite.ToString() & Environment.NewLine &
                            "----------------- Sender -----------------" & Environment.NewLine & e.Source & Environment.NewLine & Environment.NewLine & "----------------- Stack Trance -----------------" & Environment.NewLine & e.StackTrace
        End If
        Return ret
    End Function
    Public Shared Function CanWriteInAppdata() As Boolean
        Dim ret As Boolean = True
        Try
            If Directory.Exists(clsRuntimeData.APPDATA) = False Then
                Directory.CreateDirectory(clsRuntimeData.APPDATA)
            End If
            File.WriteAllText(Path.Combine(clsRuntimeData.APPDATA, "AccTest.txt"), "test")
            File.Delete(Path.Combine(clsRuntimeData.APPDATA, "AccTest.txt"))
        Catch ex As Exception
            ret = False
        End Try
        Return ret

    End Function
    Public Shared Function GetSDKVersion() As Version
        Dim SDKVersion As Version = Nothing
        Dim executingAssembly As Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim assemblyNames() As AssemblyName = executingAssembly.GetReferencedAssemblies()
        ' The match is on the exact simple name. GetReferencedAssemblies reports the version
        ' recorded at build time, and the result is Nothing when no such reference exists.
        Dim sdkDll = assemblyNames.FirstOrDefault(Function(refName) refName.Name = "LanteTix SDK")
        If sdkDll IsNot Nothing Then SDKVersion = sdkDll.Version

        Return SDKVersion
    End Function

End Class
