' Holds one template in both languages with its description and the assembly references its code
' needs.
Namespace Templates
Public Class TemplateDescription

    Public Sub New(name As String, description As String, csCode As String, vbCode As String, references As IReadOnlyCollection(Of String))
        _Name = name
        _Description = description
        _CSCode = csCode
        _VBCode = vbCode
        ' The list always starts with seven framework assemblies; supplied references are appended
        ' after them in order.
        Dim refList As New List(Of String)
        refList.Add("System.dll")
        refList.Add("System.Core.dll")
        refList.Add("System.Drawing.dll")
        refList.Add("System.ServiceModel.dll")
        refList.Add("System.Windows.Forms.dll")
        refList.Add("System.Xml.dll")
        refList.Add("System.Xml.Linq.dll")
        For Each ref In references
            Dim contained = False
            For Each item In refList
                ' The comparison ignores case, so "system.dll" is dropped as a duplicate of
                ' "System.dll"; repeats among the supplied references are dropped too, since the
                ' list grows as they are added.
                If item.ToLower() = ref.ToLower Then
                    contained = True
                    Exit For
                End If
            Next
            If Not contained Then refList.Add(ref)
        Next
        _References = refList
    End Sub

    Public Overridable ReadOnly Property Name As String
    Public Overridable ReadOnly Property Description As String
    Public Overridable ReadOnly Property CSCode As String
    Public Overridable ReadOnly Property VBCode As String
    Public Overridable ReadOnly Property References As IReadOnlyCollection(Of String)

End Class
End Namespace
