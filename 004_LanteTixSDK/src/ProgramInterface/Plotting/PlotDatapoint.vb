Namespace ProgramInterface.Plotting
''' <summary>
''' Represents a datapoint to be plotted.
''' </summary>
Public Structure PlotDatapoint

    ''' <summary>
    ''' Creates a new instance of PlotDatapoint.
    ''' </summary>
    ''' <param name="x">X-value.</param>
    ''' <param name="y">Y-value.</param>
    Public Sub New(x As Double, y As Double)
        ' The fields are ReadOnly, so a point cannot change after construction. To move a point,
        ' replace it in the series with a new PlotDatapoint.
        Me.X = x
        Me.Y = y
    End Sub

    ''' <summary>
    ''' X-value of the datapoint.
    ''' </summary>
    Public ReadOnly X As Double

    ''' <summary>
    ''' Y-value of the datapoint.
    ''' </summary>
    Public ReadOnly Y As Double

End Structure
End Namespace
