' Carries a job's report options: whether to create a report, which template and output name to
' use, the target subfolders, and whether the server saves it locally. Blank strings leave the
' template and name to the server.
Imports System.ComponentModel

Namespace LanteTixRemote.LanteTixRemoteJobDefinitions
Public Class Report
    <Description("Defines if a report should be created.")>
    Public Property CreateReport As New Boolean

    <Description("Selects the name of the template that should be used. Leave blank to use the servers default template.")>
    Public Property TemplateName As String = ""

    <Description("Defines the output name of the created report. A short ID will be added. Leave blank for automatic name.")>
    Public Property Outputname As String = ""

    ''' <summary>
    ''' The editor attribute lets a property grid edit the subfolder list as a string collection.
    ''' </summary>
    <Description("The subfolders in which the report should be created."),
    Editor("System.Windows.Forms.Design.StringCollectionEditor, System.Design, Version=2.0.0.0, Culture=neutral, PublicKeyToken=b03f5f7f11d50a3a", GetType(System.Drawing.Design.UITypeEditor))>
    Public Property SubFolders As New List(Of String)

    <Description("Defines if the report should be saved locally on the server. May be overridden by the server.")>
    Public Property SaveLocally As New Boolean

End Class
End Namespace
