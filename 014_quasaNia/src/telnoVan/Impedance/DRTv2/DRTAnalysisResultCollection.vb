' Holds analysis results of mixed subtypes and offers lookup and replacement keyed by type.
' AddDistinct keeps at most one result of a given type by first removing every stored match and
' then appending.
Imports System.Collections.ObjectModel

Namespace telnoVan.Impedance.DRTv2
Public Class DRTAnalysisResultCollection
    Inherits Collection(Of DRTAnalysisResultBase)
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Obsolete makes each call a compiler warning; this Add appends without removing results of
    ''' the same type, so duplicates can build up.
    ''' </summary>
    <Obsolete()>
    Public Overloads Sub Add(item As DRTAnalysisResultBase)
        MyBase.Add(item)
    End Sub


    ''' <summary>
    ''' T is inferred from the argument's static type, so passing a variable typed as
    ''' DRTAnalysisResultBase removes every stored result before the add.
    ''' </summary>
    Public Sub AddDistinct(Of T As DRTAnalysisResultBase)(result As T)
        Me.RemoveAllResults(Of T)
        MyBase.Add(result)
    End Sub

    Public Sub RemoveAllResults(Of T As DRTAnalysisResultBase)()
        Dim resultsOfTtype = New List(Of DRTAnalysisResultBase)

        ' Matches are gathered first because removing items while enumerating the collection would
        ' throw.
        For Each resultItem In Me
            If TypeOf resultItem Is T Then
                resultsOfTtype.Add(resultItem)
            End If
        Next

        For Each resultItem In resultsOfTtype
            Me.Remove(resultItem)
        Next
    End Sub

    Public Function HasItem(Of T As DRTAnalysisResultBase)() As Boolean
        For Each resultItem In Me
            If TypeOf resultItem Is T Then
                Return True
            End If
        Next

        Return False
    End Function

    ''' <summary>
    ''' Returns Nothing when no item matches; TypeOf also matches subclasses of T, so the first
    ''' derived result found is returned.
    ''' </summary>
    Public Overloads Function GetFirstOrDefault(Of T As DRTAnalysisResultBase)() As T
        For Each resultItem In Me
            If TypeOf resultItem Is T Then
                Return DirectCast(resultItem, T)
            End If
        Next

        Return Nothing
    End Function

End Class
End Namespace
