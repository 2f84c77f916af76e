Imports System.IO
Imports System.Xml.Serialization
Imports quasaNia.EquivalentCircuitv2.ModelLibrary

Namespace EISModels.Controls.ModelLibrary

Public Class ModelLibraryLoader

    Private ReadOnly library As LibraryFile

    Public Sub New(library As LibraryFile)
        Me.library = library
    End Sub


    Public Function LoadLibrary() As SerializedModelLibrary
        Dim Serializer As XmlSerializer = New XmlSerializer(GetType(SerializedModelLibrary))

        Try
            ' A missing file yields an empty library rather than an error. Any read or parse
            ' failure below does the same, so callers cannot tell the two apart.
            If Not File.Exists(library.Filename) Then
                Return New SerializedModelLibrary
            End If

            Using Filestream As FileStream = File.OpenRead(library.Filename)
                Dim [Lib] As SerializedModelLibrary = CType(Serializer.Deserialize(Filestream), SerializedModelLibrary)

                ' Each loaded model points back at this LibraryFile instance, which is what the
                ' reference check in RemoveModels matches against.
                For Each model In [Lib].Models
                    model.Library = library
                Next
                [Lib].Loaded = True

                SortModels([Lib])
                Return [Lib]
            End Using
        Catch ex As Exception
            ' Return an empty library if an error occurs
            Return New SerializedModelLibrary
        End Try
    End Function

    Public Function SaveModels(models As IList(Of LibraryModel)) As String
        Dim Serializer As XmlSerializer = New XmlSerializer(GetType(SerializedModelLibrary))

        Try
            ' File.Create empties an existing file before the new content is serialized into it.
            Using MyFileStream As FileStream = File.Create(library.Filename)
                For i As Integer = 0 To models.Count - 1
                    ' IDs are rewritten to list positions on every save. An ID is only meaningful
                    ' against the file as last saved, and RemoveModels and UpdateModel match on
                    ' it.
                    models(i).ID = i
                    models(i).Library = library
                Next

                Dim sml As New SerializedModelLibrary
                sml.Models.AddRange(models)
                sml.IsUserDefined = library.IsUserDefinedLibrary
                Serializer.Serialize(MyFileStream, sml)

                Return sml.Identifier
            End Using
        Catch ex As Exception
            ' An empty string signals failure; callers test it with IsNullOrEmpty.
            Return String.Empty
        End Try
    End Function

    Public Function AddModel(model As LibraryModel) As Boolean
        Dim [Lib] = LoadLibrary()
        If Not [Lib].Loaded AndAlso File.Exists(library.Filename) Then
            Return False
        End If
        [Lib].Models.Add(model)
        Return Not String.IsNullOrEmpty(SaveModels([Lib].Models))
    End Function

    Public Function RemoveModels(models As IList(Of LibraryModel)) As Boolean
        If models.Count = 0 Then
            Return True
        End If

        Dim [Lib] = LoadLibrary()
        ' Only models whose Library is this very LibraryFile object are removed. IDs of models
        ' from other libraries are ignored.
        Dim modelIDsToRemove = models.Where(Function(m) m.Library Is library).Select(Function(m) m.ID).ToHashSet()
        Dim newList As New List(Of LibraryModel)()

        For i As Integer = 0 To [Lib].Models.Count - 1
            Dim currentModel As LibraryModel = [Lib].Models(i)
            If Not modelIDsToRemove.Contains(currentModel.ID) Then
                newList.Add(currentModel)
            End If
        Next

        ' Nothing matched, so the file is left unwritten.
        If [Lib].Models.Count = newList.Count Then
            ' No models were removed
            Return False
        End If

        Return Not String.IsNullOrEmpty(SaveModels(newList))
    End Function

    Public Function UpdateModel(model As LibraryModel) As Boolean
        Dim [Lib] = LoadLibrary()
        Dim existingModel As LibraryModel = [Lib].Models.
            Where(Function(m) m.ID = model.ID).
            FirstOrDefault

        If existingModel IsNot Nothing Then
            [Lib].Models.Remove(existingModel)
            ' The replacement goes to the end of the list, so it is saved with the last ID.
            [Lib].Models.Add(model)

            Return Not String.IsNullOrEmpty(SaveModels([Lib].Models))
        End If

        Return False
    End Function

    Public Shared Function ConvertLegacy(sourceFilename As String, targetFilename As String) As Boolean
        Dim Serializer As XmlSerializer = New XmlSerializer(GetType(DictSeri()))
        Dim dicts() As DictSeri = Nothing

        ' Load Legacy
        Try
            Using Filestream As FileStream = File.OpenRead(sourceFilename)
                dicts = CType(Serializer.Deserialize(Filestream), DictSeri())
            End Using
        Catch ex As Exception
            Return False
        End Try

        If dicts Is Nothing OrElse dicts.Count() = 0 Then
            Return False
        End If

        ' map items to new format
        Dim list As New List(Of LibraryModel)
        For Each kv As DictSeri In dicts
            Dim groupName = kv.Key
            For Each m As String In kv.Items
                Dim model As New ModelComment With {.Comment = "Legacy entry"}
                Dim m1 As New LibraryModel With {.Group = groupName, .Model = m}
                m1.Comments.Add(model)
                list.Add(m1)
            Next
        Next

        Dim lf As New LibraryFile(targetFilename, True)
        Dim loader As New ModelLibraryLoader(lf)

        Return Not String.IsNullOrEmpty(loader.SaveModels(list))
    End Function


    Private Sub SortModels(library As SerializedModelLibrary)
        ' For example, "R1" comes before "R1C2" within the same group.
        library.Models = library.Models.
            OrderBy(Function(m) m.Group).
            ThenBy(Function(m) m.Model.Length).ToList()
    End Sub
End Class
End Namespace
