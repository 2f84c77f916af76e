Imports System.Windows.Forms

Namespace ProgramInterface.Plotting
''' <summary>
''' Represents the LanteTix full plotting control.
''' </summary>
Public Interface ILanteTixPlot
    Inherits IDisposable

    ''' <summary>
    ''' Gets this control as windows form control.
    ''' </summary>
    ReadOnly Property AsControl As Control

    ''' <summary>
    ''' Clears present series.
    ''' </summary>
    Sub ClearSeries()

    ''' <summary>
    ''' Adds a series to this plot.
    ''' </summary>
    ''' <param name="series">Series that shall be added.</param>
    Sub AddSeries(ByVal series As PlotSeries)

    ''' <summary>
    ''' Applies a default plot style to the plot.
    ''' </summary>
    ''' <param name="identifier">Identifier for the style, currently only Nyquist supported.</param>
    Sub ApplyPlotStyle(ByVal identifier As String)

    ''' <summary>
    ''' Gets the current series style at the specified index.
    ''' </summary>
    ''' <param name="index">Zero-based Index of the series.</param>
    Function GetSeriesStyle(ByVal index As Integer) As SeriesStyle

    ''' <summary>
    ''' Applies a series style to an existing series.
    ''' </summary>
    ''' <param name="index">Zero-based index of the series to be modified.</param>
    ''' <param name="style">New style.</param>
    Sub ApplySeriesStyle(ByVal index As Integer, ByVal style As SeriesStyle)

End Interface
End Namespace
