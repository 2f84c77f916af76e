Imports System.IO
Imports System.Runtime.InteropServices
Imports Microsoft.CodeAnalysis
Imports Microsoft.CodeAnalysis.CSharp
Imports Microsoft.CodeAnalysis.VisualBasic

''' <summary>
''' The source of a plug-in with its language and references. It is saved and loaded as an XML
''' file and compiled to a DLL against the LanteTix SDK.
''' </summary>
Public Class PluginCode

    ''' <summary>
    ''' The language of the code. The aliases stand for the same two values.
    ''' </summary>
    Public Enum eLanguage
        VB = 0
        CS = 1
        ilVB = VB
        ilCS = CS
        vbnet = VB
        C = CS
    End Enum

    Public Const SuccessMessage As String = "No errors! Compilation successful."

    Public Property Code As String = ""
    Public Property Language As eLanguage = eLanguage.VB
    ''' <summary>Class name of the plug-in; may be empty.</summary>
    Public Property NameStub As String = ""
    ''' <summary>Path of the DLL to write.</summary>
    Public Property OutputName As String = ""
    Public Property SDKVersion As String = ""
    ''' <summary>Bare file names of framework assemblies, or full paths.</summary>
    Public Property References As New List(Of String)

    Public Sub New()
    End Sub

    ''' <summary>
    ''' Compiles in memory. Returns the success message, or the errors one per line.
    ''' </summary>
    Public Function GetTestResults() As String
        Using ms As New MemoryStream
            Dim result = Compile(Me, If(OutputName, ""), ms)
            Return GetMessage(result)
        End Using
    End Function

    ''' <summary>
    ''' Compiles the code and writes the DLL to outputName when there are no errors. The message
    ''' is the success message or the errors.
    ''' </summary>
    Public Shared Function CompileToFile(code As PluginCode, outputName As String, ByRef errMsg As String) As Boolean
        Try
            Using ms As New MemoryStream
                Dim result = Compile(code, outputName, ms)
                errMsg = GetMessage(result)
                If Not result.Success Then Return False
                File.WriteAllBytes(outputName, ms.ToArray)
                Return True
            End Using
        Catch ex As Exception
            errMsg = ex.Message
            Return False
        End Try
    End Function

    Public Sub SaveToFile(path As String)
        Dim doc As New XDocument(
            New XElement("PluginCode",
                New XElement("Language", If(Language = eLanguage.CS, "CS", "VB")),
                New XElement("NameStub", NameStub),
                New XElement("OutputName", OutputName),
                New XElement("SDKVersion", SDKVersion),
                New XElement("References", References.Select(Function(r) New XElement("Reference", r))),
                New XElement("Code", New XCData(If(Code, "")))))
        doc.Save(path)
    End Sub

    Public Shared Function FromFile(path As String) As PluginCode
        Dim root = XDocument.Load(path).Root
        Dim p As New PluginCode With {
            .Language = CType([Enum].Parse(GetType(eLanguage), root.Element("Language").Value), eLanguage),
            .NameStub = root.Element("NameStub")?.Value,
            .OutputName = root.Element("OutputName")?.Value,
            .SDKVersion = root.Element("SDKVersion")?.Value,
            .Code = root.Element("Code")?.Value
        }
        If root.Element("References") IsNot Nothing Then
            p.References.AddRange(root.Element("References").Elements("Reference").Select(Function(r) r.Value))
        End If
        Return p
    End Function

    Private Shared Function GetMessage(result As Emit.EmitResult) As String
        If result.Success Then Return SuccessMessage
        Dim sb As New System.Text.StringBuilder
        For Each d In result.Diagnostics.Where(Function(x) x.Severity = DiagnosticSeverity.Error)
            sb.AppendLine($"Line {d.Location.GetLineSpan.StartLinePosition.Line + 1}: {d.Id}: {d.GetMessage}")
        Next
        Return sb.ToString
    End Function

    Private Shared Function Compile(code As PluginCode, outputName As String, output As Stream) As Emit.EmitResult
        Dim asmName = code.NameStub
        If String.IsNullOrEmpty(asmName) Then asmName = Path.GetFileNameWithoutExtension(outputName)
        If String.IsNullOrEmpty(asmName) Then asmName = "Plugin"

        Dim compilation As Compilation
        If code.Language = eLanguage.VB Then
            Dim options = New VisualBasicCompilationOptions(OutputKind.DynamicallyLinkedLibrary,
                globalImports:=GlobalImport.Parse("Microsoft.VisualBasic", "System", "System.Collections", "System.Collections.Generic", "System.Diagnostics", "System.Linq", "System.Threading.Tasks"))
            compilation = VisualBasicCompilation.Create(asmName, {VisualBasicSyntaxTree.ParseText(If(code.Code, ""))},
                GetReferences(code.References, True), options)
        Else
            compilation = CSharpCompilation.Create(asmName, {CSharpSyntaxTree.ParseText(If(code.Code, ""))},
                GetReferences(code.References, False), New CSharpCompilationOptions(OutputKind.DynamicallyLinkedLibrary))
        End If
        Return compilation.Emit(output)
    End Function

    ''' <summary>
    ''' Full paths are taken as they are; bare names are looked up in the framework directory, its
    ''' Facades folder and beside this assembly. mscorlib and the SDK are always added, and
    ''' Microsoft.VisualBasic for VB.
    ''' </summary>
    Private Shared Function GetReferences(names As IEnumerable(Of String), isVB As Boolean) As List(Of MetadataReference)
        Dim frameworkDir = RuntimeEnvironment.GetRuntimeDirectory()
        Dim dirs = {frameworkDir, Path.Combine(frameworkDir, "Facades"), Path.GetDirectoryName(GetType(PluginCode).Assembly.Location)}
        Dim files As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase)
        Dim all = New List(Of String)(names)
        all.Add("mscorlib.dll")
        If isVB Then all.Add("Microsoft.VisualBasic.dll")
        For Each n In all
            Dim found = If(Path.IsPathRooted(n), n, dirs.Select(Function(d) Path.Combine(d, n)).FirstOrDefault(AddressOf File.Exists))
            If found IsNot Nothing AndAlso File.Exists(found) Then files(Path.GetFileName(found)) = found
        Next
        Dim sdk = GetType(LanteTix_SDK.libMath.Complex).Assembly.Location
        files(Path.GetFileName(sdk)) = sdk
        Return files.Values.Select(Function(f) CType(MetadataReference.CreateFromFile(f), MetadataReference)).ToList
    End Function

End Class
