Imports System.Collections.ObjectModel
Imports System.Text.RegularExpressions
Imports LanteTix_Shared.PluginCode

Namespace Templates
Public Class TemplateDescriptionCollection
    Inherits ReadOnlyCollection(Of TemplateDescription)

    Sub New()
        MyBase.New(GetDefaultItems())
    End Sub

    Sub New(items As IList(Of TemplateDescription))
        MyBase.New(items)
    End Sub

    ''' <summary>
    ''' Non-string resources and strings that fail to parse are skipped silently. Files are grouped
    ''' by Name, and a group becomes a template only with exactly two files of different Type. A
    ''' name with one or three files is dropped entirely.
    ''' </summary>
    Private Shared Function GetDefaultItems() As IList(Of TemplateDescription)

        ' Load the templates (the <SDKTEMPLATE> format) and convert them
        ' into a format we like a bit more....

        Dim resources = My.Resources.SourceTemplates.ResourceManager.GetResourceSet(Globalization.CultureInfo.CurrentUICulture, True, True)
        Dim templateFiles As New List(Of TemplateFile)

        Dim en As IDictionaryEnumerator = resources.GetEnumerator()
        While (en.MoveNext())
            Dim entry As DictionaryEntry = CType(en.Current(), DictionaryEntry)
            Dim resName As String = entry.Key.ToString()
            ' Resources come from the current UI culture, falling back to parent cultures.
            If (entry.Value.GetType() Is GetType(String)) Then
                Dim resValue As String = entry.Value.ToString()
                Try
                    Dim file = TemplateFile.Parse(resValue)
                    If (file IsNot Nothing) Then templateFiles.Add(file)
                Catch ex As Exception
                    '' Just skip
                End Try
            End If
        End While

        ' Group them by name

        Dim grouped = templateFiles.GroupBy(Function(tf) tf.Name).OrderBy(Function(g) g.Key)

        ' And process each group into one template description item. We need one CS and one VB file,
        ' otherwise the item is skipped...

        Dim result As New List(Of TemplateDescription)

        For Each group In grouped

            If group.Count = 2 Then 'We want both item names...

                Dim list = group.ToList()
                If list(0).Type = list(1).Type Then Continue For 'Must not be the same....

                ' The two types differ, so one file is VB and the other CS.
                Dim vb = If(list(0).Type = eLanguage.CS, list(1), list(0))
                Dim cs = If(list(0).Type = eLanguage.VB, list(1), list(0))

                Dim refList As New List(Of String)
                refList.AddRange(vb.References)
                refList.AddRange(cs.References)
                ' Distinct is case-sensitive; TemplateDescription later drops case-only
                ' duplicates.
                refList = refList.Distinct().ToList()

                ' The C# description wins. If both are missing, the result is an empty string,
                ' never Nothing.
                Dim descr = cs.Description
                If String.IsNullOrEmpty(descr) Then descr = vb.Description
                If String.IsNullOrEmpty(descr) Then descr = String.Empty

                result.Add(New TemplateDescription(group.Key, descr, cs.Code, vb.Code, refList))

            End If

        Next

        Return result

    End Function

End Class
End Namespace
