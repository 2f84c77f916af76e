Namespace ProgramInterface.Plotting
''' <summary>
''' One plottable series plus its legend and axis settings.
''' </summary>
Public Class PlotSeries

    ''' <summary>
    ''' Created once and never reassigned. Callers add points through Points, and the reference
    ''' stays the same for the life of the series.
    ''' </summary>
    Private ReadOnly _Points As IList(Of PlotDatapoint) = New List(Of PlotDatapoint)

    ''' <summary>
    ''' Gets the points of this series.
    ''' </summary>
    Public ReadOnly Property Points As IList(Of PlotDatapoint)
        Get
            Return Me._Points
        End Get
    End Property

    ''' <summary>
    ''' When False, LegendText is not shown.
    ''' </summary>
    Public Property ShowInLegend As Boolean = True

    ''' <summary>
    ''' Gets or sets the legend text, if <see cref="ShowInLegend"/> is set to True.
    ''' If this property is not set, the legend text will be "Y" for the first series, for the second series all following series it will be "Y-Index".
    ''' </summary>
    Public Property LegendText As String = String.Empty

    ''' <summary>
    ''' Gets or sets a value that defines whether to display this series on the secondary Y-Axis.
    ''' </summary>
    Public Property ShowOnY2Axis As Boolean = False

End Class
End Namespace
