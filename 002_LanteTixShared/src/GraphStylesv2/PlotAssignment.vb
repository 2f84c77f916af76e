' Maps plot keys to style keys. SetPlot overwrites the style of the first entry whose plot key
' matches, or appends a new entry, so keys added only through SetPlot stay unique. GetPlotStyle
' returns the first match's style key, or "Default" when none matches.
Namespace GraphStylesv2
    Public Class PlotAssignment
        Public Sub New()

        End Sub
        Public Sub New(plot As String, style As String)
            PlotKey = plot
            StyleKey = style
        End Sub
        Public Property PlotKey As String
        Public Property StyleKey As String
        Public Function Duplicate() As PlotAssignment
            Return New PlotAssignment(PlotKey, StyleKey)
        End Function

    End Class
    Public Class PlotAssignmentCollection
        Inherits ObjectModel.Collection(Of PlotAssignment)
        Public Sub New()

        End Sub
        ''' <summary>
        ''' The comparison is an exact string match, so keys differing only in case are stored as
        ''' separate entries.
        ''' </summary>
        Public Sub SetPlot(plotKey As String, styleKey As String)
            For i As Integer = 0 To Count - 1
                If Item(i).PlotKey = plotKey Then
                    Item(i).StyleKey = styleKey
                    Exit Sub
                End If
            Next
            'we couldn't find it
            Add(New PlotAssignment(plotKey, styleKey))
        End Sub
        Public Function GetPlotStyle(plotKey As String) As String
            For i As Integer = 0 To Count - 1
                If Item(i).PlotKey = plotKey Then
                    Return Item(i).StyleKey
                End If
            Next
            ' An unassigned plot, including one looked up in an empty collection, gets "Default".
            Return "Default"
        End Function
    End Class
End Namespace
