' Holds a job's storage choice: by default the file is kept in the local database, under an
' optional project name.
Imports System.ComponentModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
Public Class Storage
    <Description("Defines if the file is added to the local database for storage.")>
    Public Property KeepFile As Boolean = True

    <Description("Defines the desired project name for the file to be stored in.")>
    Public Property ProjectName As String = ""
End Class
End Namespace
