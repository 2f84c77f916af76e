' Holds the appearance settings for one plotted series, edited in a property grid and saved as
' XML. The three colours are kept out of the XML and stored instead through integer ARGB
' properties that convert in both directions. ApplyStyle pushes every setting onto a jwGraph
' series, and ApplyStyleWithoutColor pushes all but the colours. Duplicate and CopyOverFrom copy
' the same ten settings, so a new setting must be added to both of them and to the apply methods.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization

Namespace ImpedanceGraphing.GraphStyle

''' <summary>
''' ExpandableObjectConverter lets a property of this type open as a nested node of sub-properties
''' in a property grid.
''' </summary>
<Serializable()>
<TypeConverter(GetType(ExpandableObjectConverter))>
<Designer(GetType(System.ComponentModel.Design.ComponentDesigner))>
Public Class CurveStyle

    'BrowsableAttribute may be used to hide things from the GUI

    <Category("a) General appearance")>
    <DisplayName("Series enabled")>
    <Description("Generally select if the series is included in plots")>
    Public Property SeriesEnabled As Boolean = True

    <Category("a) General appearance")>
    <DisplayName("Series type")>
    <Description("The general style of the series, e.g. points or line")>
    Public Property SeriesType As prilarix.jwGraph.Series.enumSeriesType

    <Category("a) General appearance")>
    <DisplayName("Marker style")>
    <Description("Style of the markers used, if a scatter series is plotted")>
    Public Property MarkerStyle As prilarix.jwGraph.Series.enumMarkerStyle

    <Category("a) General appearance")>
    <DisplayName("Line style")>
    <Description("Style of the line, if a line series is plotted")>
    Public Property LineStyle As DashStyle


    <Category("b) Sizes & Widths")>
    <DisplayName("Marker size")>
    <Description("The size of the markers in pixels @96 DPI, if a scatter series is plotted")>
    Public Property MarkerSize As Single

    <Category("b) Sizes & Widths")>
    <DisplayName("Marker border width")>
    <Description("The width of the border around markers in pixels @96 DPI, if a scatter series is plotted")>
    Public Property MarkerBorderWidth As Single

    <Category("b) Sizes & Widths")>
    <DisplayName("Line width")>
    <Description("The width of the line in pixels @96 DPI, if a line series is plotted")>
    Public Property LineWidth As Single


    ''' <summary>
    ''' The colours are excluded from XML here. The ARGB properties below write them under the
    ''' element names MarkerFillColor, MarkerBorderColor and LineColor.
    ''' </summary>
    <Category("c) Colors")>
    <DisplayName("Marker fill color")>
    <Description("The fill color of the markers, if a scatter series is plotted")>
    <XmlIgnore()>
    Public Property MarkerFillColor As Color

    <Category("c) Colors")>
    <DisplayName("Marker border color")>
    <Description("The border color of the markers, if a scatter series is plotted")>
    <XmlIgnore()>
    Public Property MarkerBorderColor As Color

    <Category("c) Colors")>
    <DisplayName("Line color")>
    <Description("The color of the line, if a line series is plotted")>
    <XmlIgnore()>
    Public Property LineColor As Color


    'These routines allow to store the colors as INT32 and allow to read them from the storage file
    <XmlElement("MarkerFillColor")>
    <Browsable(False)>
    Public Property MarkerFillColorARGB As Integer
        Get
            ' Packs the colour into one 32-bit ARGB integer. For example, opaque red gives
            ' &HFFFF0000.
            Return MarkerFillColor.ToArgb
        End Get
        Set(value As Integer)
            ' Runs when the XML is read back, and turns the stored integer into a Color through
            ' GraphingTools.LookupColor.
            MarkerFillColor = GraphingTools.LookupColor(value)
        End Set
    End Property
    <XmlElement("MarkerBorderColor")>
    <Browsable(False)>
    Public Property MarkerBorderColorARGB As Integer
        Get
            Return MarkerBorderColor.ToArgb
        End Get
        Set(value As Integer)
            MarkerBorderColor = GraphingTools.LookupColor(value)
        End Set
    End Property
    <XmlElement("LineColor")>
    <Browsable(False)>
    Public Property LineColorARGB As Integer
        Get
            Return LineColor.ToArgb
        End Get
        Set(value As Integer)
            LineColor = GraphingTools.LookupColor(value)
        End Set
    End Property


    Public Overrides Function ToString() As String
        ' Text shown on the collapsed row in the property grid, in place of the type name.
        Return "Expand for further options..."
    End Function

    ''' <summary>
    ''' A Nothing series is ignored, so callers need not check first.
    ''' </summary>
    Public Sub ApplyStyle(ByVal s As prilarix.jwGraph.Series)
        If s Is Nothing Then Exit Sub

        s.SeriesType = SeriesType
        s.MarkerStyle = MarkerStyle
        s.LineStyle = LineStyle
        s.MarkerSize = MarkerSize
        s.MarkerBorderLineWidth = MarkerBorderWidth
        s.LineWidth = LineWidth
        s.MarkerFillColor = MarkerFillColor
        s.MarkerBorderColor = MarkerBorderColor
        s.LineColor = LineColor
        ' The error bars take the line colour; this class has no separate colour for them.
        s.ErrorLineColor = LineColor
        s.SeriesActive = SeriesEnabled
    End Sub

    ''' <summary>
    ''' Leaves the series' current marker and line colours as they are, so it can restyle a series
    ''' that is coloured elsewhere.
    ''' </summary>
    Public Sub ApplyStyleWithoutColor(ByVal s As prilarix.jwGraph.Series)
        If s Is Nothing Then Exit Sub

        s.SeriesType = SeriesType
        s.MarkerStyle = MarkerStyle
        s.LineStyle = LineStyle
        s.MarkerSize = MarkerSize
        s.MarkerBorderLineWidth = MarkerBorderWidth
        s.LineWidth = LineWidth
        s.SeriesActive = SeriesEnabled
    End Sub

    ''' <summary>
    ''' Every copied property is a value type, so the new instance shares no state with this one.
    ''' Later edits to either do not affect the other.
    ''' </summary>
    Public Function Duplicate() As CurveStyle
        Return New CurveStyle With {.SeriesType = Me.SeriesType, .MarkerStyle = Me.MarkerStyle, .LineStyle = Me.LineStyle, .MarkerSize = Me.MarkerSize,
            .MarkerBorderWidth = Me.MarkerBorderWidth, .LineWidth = Me.LineWidth, .MarkerFillColor = Me.MarkerFillColor, .MarkerBorderColor = Me.MarkerBorderColor,
            .LineColor = Me.LineColor, .SeriesEnabled = Me.SeriesEnabled}
    End Function

    ''' <summary>
    ''' Overwrites this instance in place, so existing references to it see the new values. Source
    ''' must not be Nothing, because its members are read without a check.
    ''' </summary>
    Public Sub CopyOverFrom(ByVal Source As CurveStyle)
        Me.SeriesType = Source.SeriesType
        Me.MarkerStyle = Source.MarkerStyle
        Me.LineStyle = Source.LineStyle
        Me.MarkerSize = Source.MarkerSize
        Me.MarkerBorderWidth = Source.MarkerBorderWidth
        Me.LineWidth = Source.LineWidth
        Me.MarkerFillColor = Source.MarkerFillColor
        Me.MarkerBorderColor = Source.MarkerBorderColor
        Me.LineColor = Source.LineColor
        Me.SeriesEnabled = Source.SeriesEnabled
    End Sub

End Class

End Namespace
