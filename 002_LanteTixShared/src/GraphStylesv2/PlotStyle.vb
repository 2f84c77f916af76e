' Describes how one plot is drawn: the graph area style, separate lists of series styles for Y1
' and Y2, an identifier and a scaling factor. Apply pushes the clamped scaling and then the area
' style onto a jwGraphControl; series styles are not applied there. PlotStyleCollection finds a
' style by identifier and falls back to a default, so a lookup returns a style even when no
' identifier matches.
Imports prilarix.jwGraph

Namespace GraphStylesv2
Public Class PlotStyle
    Public Sub New()
        Me.Identifier = "New style"
        Me.ScalingFactor = 1
    End Sub
    ''' <summary>
    ''' Stores the given area style itself rather than a copy, replacing the one the field
    ''' initializer made.
    ''' </summary>
    Public Sub New(graphAreaStyle As GraphAreaStyle)
        Me.New()
        _GraphAreaStyle = graphAreaStyle
    End Sub

    ''' <summary>
    ''' Bounds that Apply enforces on the graph's scaling; the stored ScalingFactor itself is never
    ''' clamped.
    ''' </summary>
    Public Const MINSCALINGFACTOR As Single = 0.1
    Public Const MAXSCALINGFACTOR As Single = 10

    Private ReadOnly _seriesStylesY1 As New SeriesStyleCollection
    Private ReadOnly _seriesStylesY2 As New SeriesStyleCollection
    Private _GraphAreaStyle As New GraphAreaStyle
    Private _Identifier As String
    Private _ScalingFactor As Single

    Public ReadOnly Property SeriesStylesY1 As SeriesStyleCollection
        Get
            Return _seriesStylesY1
        End Get
    End Property
    Public ReadOnly Property SeriesStylesY2 As SeriesStyleCollection
        Get
            Return _seriesStylesY2
        End Get
    End Property

    Public ReadOnly Property GraphAreaStyle As GraphAreaStyle
        Get
            Return _GraphAreaStyle
        End Get
    End Property

    Public Property Identifier As String
        Get
            Return _Identifier
        End Get
        Set(value As String)
            _Identifier = value
        End Set
    End Property
    Public Property ScalingFactor As Single
        Get
            Return _ScalingFactor
        End Get
        Set(value As Single)
            _ScalingFactor = value
        End Set
    End Property

    Public Sub Apply(graph As jwGraphControl)
        ' Clamps into the range 0.1 to 10 without changing ScalingFactor: 25 is applied as 10,
        ' 0.05 as 0.1, and 1.5 passes through unchanged.
        graph.ScalingFactor = Math.Min(Math.Max(Me.ScalingFactor, MINSCALINGFACTOR), MAXSCALINGFACTOR)
        Me.GraphAreaStyle.Apply(graph)
    End Sub

    Public Function Duplicate() As PlotStyle
        ' The area style is duplicated before it reaches the constructor, because that constructor
        ' keeps the instance it receives.
        Dim dup As New PlotStyle(Me.GraphAreaStyle.Duplicate)
        For Each item In Me.SeriesStylesY1
            dup.SeriesStylesY1.Add(item.Duplicate)
        Next
        For Each item In Me.SeriesStylesY2
            dup.SeriesStylesY2.Add(item.Duplicate)
        Next
        dup.Identifier = Me.Identifier
        dup.ScalingFactor = Me.ScalingFactor
        Return dup
    End Function

End Class
Public Class PlotStyleCollection
    Inherits System.Collections.ObjectModel.Collection(Of PlotStyle)

    Public Const DEFAULTPLOTKEY As String = "Default"

    ''' <summary>
    ''' Returns the first style whose Identifier equals styleKey, and the default style instead of
    ''' Nothing when none does. A Nothing key throws ArgumentNullException.
    ''' </summary>
    Public Function GetStyle(styleKey As String) As PlotStyle
        If styleKey Is Nothing Then Throw New ArgumentNullException("styleKey")
        For i = 0 To Me.Count - 1
            If Me.Item(i).Identifier = styleKey Then Return Me.Item(i)
        Next
        Return GetDefaultStyle()
    End Function

    ''' <summary>
    ''' Falls back in three steps: the first style named Default, else the first style in the list,
    ''' else a new PlotStyle. That last style is not added to the collection, so changes to it are
    ''' not kept here.
    ''' </summary>
    Public Function GetDefaultStyle() As PlotStyle
        For i = 0 To Me.Count - 1
            If Me.Item(i).Identifier = DEFAULTPLOTKEY Then Return Me.Item(i)
        Next
        If Me.Count > 0 Then Return Me.Item(0)
        Return New PlotStyle
    End Function

End Class
End Namespace
