' Holds a read-only list of series descriptions for one axis, plus a flag saying that the styles
' repeat for further series. A list of plain strings can be turned into descriptions. A trailing "
' (unused)" marker is stripped and replaced by a fixed explanation.
Imports System.Collections.ObjectModel

Namespace GraphStylesv2.HelpDefinitions
Public Class SeriesDescriptionReadonlyCollection
    Inherits ReadOnlyCollection(Of SeriesDescription)

    Public Const UNUSEDSTRING As String = " (unused)"
    Private _IsRepeating As Boolean

    Public Sub New(list As IList(Of SeriesDescription), isRepeating As Boolean)
        MyBase.New(list)
        _IsRepeating = isRepeating
    End Sub

    Public Sub New(list As IList(Of String), isRepeating As Boolean)
        MyBase.New(ParseStringList(list))
        _IsRepeating = isRepeating
    End Sub

    Public ReadOnly Property IsRepeating As Boolean
        Get
            Return _IsRepeating
        End Get
    End Property

    Private Shared Function ParseStringList(list As IList(Of String)) As IList(Of SeriesDescription)
        ' A missing list gives an empty collection rather than failing.
        If list Is Nothing Then
            Return New List(Of SeriesDescription)
        Else
            Dim myresult = New List(Of SeriesDescription)
            For Each s In list
                ' For example, "Pressure (unused)" becomes the text "Pressure" with the not-used
                ' description. Other strings become descriptions built from the string alone.
                If (s.EndsWith(UNUSEDSTRING)) Then
                    myresult.Add(New SeriesDescription(s.Substring(0, s.Length - UNUSEDSTRING.Length), "This series is not used in the plot, but kept for synergy between templates."))
                Else
                    myresult.Add(New SeriesDescription(s))
                End If
            Next
            Return myresult
        End If
    End Function

End Class
End Namespace
