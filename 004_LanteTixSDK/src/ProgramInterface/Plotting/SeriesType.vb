Namespace ProgramInterface.Plotting
''' <summary>
''' Defines different types for plot series.
''' </summary>
Public Enum SeriesType As Integer

    ''' <summary>
    ''' Series displayed as a scatter graph.
    ''' </summary>
    Scatter

    ''' <summary>
    ''' Series displayed as line.
    ''' </summary>
    Line

    ''' <summary>
    ''' Series displayed as a scatter graph and a line.
    ''' </summary>
    LineScatter

    ''' <summary>
    ''' Series displayed as bars.
    ''' </summary>
    Bars

End Enum
End Namespace
