' Carries the result of a point selection: the selected points, each tied to its series and its
' selection area, plus the Y1 and Y2 selection areas.
Namespace Classes
    Public Class PointsSelectedEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The list passed to the constructor is stored and returned as is, so changes made by the
        ''' caller or by a handler show through Points.
        ''' </summary>
        Private _Points As List(Of SelectedDatapoint)

        Public ReadOnly Y1SelectionArea As SelectionArea
        Public ReadOnly Y2SelectionArea As SelectionArea

        Public Sub New(points As List(Of SelectedDatapoint), y1SelectionArea As SelectionArea, y2SelectionArea As SelectionArea)
            _Points = points
            Me.Y1SelectionArea = y1SelectionArea
            Me.Y2SelectionArea = y2SelectionArea
        End Sub

        Public ReadOnly Property Points As List(Of SelectedDatapoint)
            Get
                Return _Points
            End Get
        End Property

    End Class

    ''' <summary>
    ''' Pairs one selected datapoint with its series and with the selection area that picked it; all
    ''' three are fixed at construction.
    ''' </summary>
    Public Class SelectedDatapoint
        Private _Series As Series
        Private _Datapoint As Datapoint
        Private _SelectionArea As SelectionArea

        Public Sub New(series As Series, datapoint As Datapoint, selectionArea As SelectionArea)
            _Series = series
            _Datapoint = datapoint
            _SelectionArea = selectionArea
        End Sub

        Public ReadOnly Property Series As Series
            Get
                Return _Series
            End Get
        End Property

        Public ReadOnly Property Datapoint As Datapoint
            Get
                Return _Datapoint
            End Get
        End Property

        Public ReadOnly Property SelectionArea As SelectionArea
            Get
                Return _SelectionArea
            End Get
        End Property
    End Class

End Namespace
