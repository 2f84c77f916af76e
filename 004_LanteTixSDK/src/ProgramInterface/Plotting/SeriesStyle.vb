Imports System.Drawing

Namespace ProgramInterface.Plotting
''' <summary>
''' Style read from or applied to a series by index through ILanteTixPlot. Unset properties keep type
''' defaults: Scatter, Solid, Circle, Color.Empty and size 0.
''' </summary>
Public Class SeriesStyle

    ''' <summary>
    ''' Gets or sets the type of this style.
    ''' </summary>
    Public Property SeriesType As SeriesType

    ''' <summary>
    ''' Gets or sets the line style, which is to be used to display the series.
    ''' </summary>
    Public Property LineStyle As LineStyle

    ''' <summary>
    ''' Gets or sets the line color.
    ''' </summary>
    Public Property LineColor As Color

    ''' <summary>
    ''' Gets or sets the line with.
    ''' </summary>
    Public Property LineWidth As Single

    ''' <summary>
    ''' Gets or set the marker style.
    ''' </summary>
    Public Property MarkerStyle As MarkerStyle

    ''' <summary>
    ''' Gets or sets the border color of the marker.
    ''' </summary>
    Public Property MarkerBorderColor As Color

    ''' <summary>
    ''' Gets or sets the fill color of the marker.
    ''' </summary>
    Public Property MarkerFillColor As Color

    ''' <summary>
    ''' Gets or sets the marker size.
    ''' </summary>
    Public Property MarkerSize As Single


End Class
End Namespace
