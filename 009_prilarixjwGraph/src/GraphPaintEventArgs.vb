' Carries the drawing surface, the outer bounds, the inner chart area and the scaling factor to
' handlers of a graph paint event.
Imports SvgNet.SvgGdi

Public Class GraphPaintEventArgs
    Inherits EventArgs

    Public ReadOnly Property Graphics As IGraphics
    Public ReadOnly Property Bounds As Rectangle
    Public ReadOnly Property InnerChartArea As Rectangle
    Public ReadOnly Property ScalingFactor As Single

    ''' <summary>
    ''' Friend, so only this assembly creates it.
    ''' </summary>
    Friend Sub New(ByVal g As IGraphics, ByVal bounds As Rectangle, ByVal innerChartArea As Rectangle, ByVal scale As Single)
        _Graphics = g
        _Bounds = bounds
        _ScalingFactor = scale
        _InnerChartArea = innerChartArea
    End Sub
End Class
