' Holds one complete, user-editable look for impedance graphs: curve styles for data, fit,
' test-fit, inactive and stacked series, the three axis styles, chart colors, scaling and legend
' font, with property-grid attributes that group them for editing. SetDefaults fills every new
' instance. Load and Save round-trip the style through XmlSerializer, writing Color and Font
' values through integer and string shadow properties, and copying the stack color list to an ARGB
' integer list before saving and back after loading. UpdateGraphColors pushes axis and chart
' settings onto a jwGraphControl, and StyleStackedSeries styles a group of stacked series.
' Duplicate builds a separate copy, while CopyOverFrom overwrites an existing style in place.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO
Imports System.Xml.Serialization
Imports prilarix.jwGraph

Namespace ImpedanceGraphing.GraphStyle
    ''' <summary>
    ''' Serializable marks the type for binary or formatter-based serialization; the XML path in
    ''' Load and Save relies on XmlSerializer and its public-member rules instead.
    ''' </summary>
    <Serializable()>
    Public Class ImpedancePlotStyle
        ''' <summary>
        ''' Public field, so XmlSerializer writes it along with the properties; Load still forces it
        ''' to False after reading, whatever the file held.
        ''' </summary>
        Public IsDefaultStyle As Boolean
        ''' <summary>
        ''' Path of the file this style was last read from or successfully written to; Load and Save
        ''' set it, and Duplicate and CopyOverFrom pass it along.
        ''' </summary>
        Public SourceFile As String

        ''' <summary>
        ''' XmlSerializer needs this parameterless constructor, and because it runs SetDefaults, a
        ''' deserialized style starts fully populated, so any element missing from a file keeps its
        ''' default value.
        ''' </summary>
        Public Sub New()
            ' SetDefaults also assigns a fresh GUID, so every new instance, including one built by
            ' Duplicate, gets its own UniqueID until a deserialized value replaces it.
            SetDefaults()
        End Sub

        ''' <summary>
        ''' Unique ID of this style, by which it can be identified
        ''' </summary>
        ''' <remarks>GUID, for system internal use only!</remarks>
        <Browsable(False)>
        Public Property UniqueID As String

        ''' <summary>
        ''' The letter prefixes on the Category names make the property grid, which sorts categories
        ''' alphabetically, list the groups in the a) to g) order.
        ''' </summary>
        <Description("The name of this graph style"),
    Category("a) Style Description"), DisplayName("Name")>
        Public Property Name As String

        <Description("A short description of this graph style"),
     Category("a) Style Description"), DisplayName("Description")>
        Public Property Description As String

        ''' <summary>
        ''' ReadOnly only stops editing in the property grid; SetDefaults, Save, Duplicate and
        ''' CopyOverFrom still write this value from code.
        ''' </summary>
        <Description("The creation date of this style"),
     Category("a) Style Description"), DisplayName("Creation Date"), [ReadOnly](True)>
        Public Property Created As DateTime

        ''' <summary>
        ''' Save sets this to the current time just before writing the file, so the saved XML
        ''' carries the moment of saving.
        ''' </summary>
        <Description("The last change date of this style"),
     Category("a) Style Description"), DisplayName("Change Date"), [ReadOnly](True)>
        Public Property Changed As DateTime

        'Curve Styles
        <Description("The style of spectrum data plotted on the left (Y1) axis"),
        Category("b) Data Curves"), DisplayName("Data (Y1) style")>
        Public Property LeftDataCurveStyle As New CurveStyle

        <Description("The style of spectrum data plotted on the right (Y2) axis"),
        Category("b) Data Curves"), DisplayName("Data (Y2) style")>
        Public Property RightDataCurveStyle As New CurveStyle

        <Description("The style of interpolated fit data plotted on the left (Y1) axis"),
        Category("c) Fit Curves"), DisplayName("Interpolated fit (Y1) style")>
        Public Property LeftFitCurveStyle As New CurveStyle

        <Description("The style of interpolated fit data plotted on the right (Y2) axis"),
        Category("c) Fit Curves"), DisplayName("Interpolated fit (Y2) style")>
        Public Property RightFitCurveStyle As New CurveStyle

        <Description("The style of exact fit data plotted on the left (Y1) axis"),
        Category("c) Fit Curves"), DisplayName("Exact fit (Y1) style")>
        Public Property LeftExactFitCurveStyle As New CurveStyle

        <Description("The style of exact fit data plotted on the left (Y2) axis"),
        Category("c) Fit Curves"), DisplayName("Exact fit (Y2) style")>
        Public Property RightExactFitCurveStyle As New CurveStyle

        ''' <summary>
        ''' Computed on every read and excluded from XML and the property grid, so it always follows
        ''' the current exact-fit and fit styles and is never stored.
        ''' </summary>
        <Xml.Serialization.XmlIgnore(), Browsable(False)>
        <Description("The style of fit data plotted on the left (Y1) axis when only exact fit points are plotted (instead of separate interpolated and exact points)"),
        Category("c) Fit Curves"), DisplayName("Combined fit (Y1) style")>
        Public ReadOnly Property LeftCombinedFitCurveStyle As CurveStyle
            Get
                ' Each call returns a new CurveStyle, so changes made to the returned object are
                ' not kept by this style.
                Return GetDefaultCombinedStyleLeft()
            End Get
        End Property

        <Xml.Serialization.XmlIgnore(), Browsable(False)>
        <Description("The style of fit data plotted on the right (Y2) axis when only exact fit points are plotted (instead of separate interpolated and exact points)"),
        Category("c) Fit Curves"), DisplayName("Combined fit (Y2) style")>
        Public ReadOnly Property RightCombinedFitCurveStyle As CurveStyle
            Get
                ' Built the same way as the left combined style, but from the right exact-fit and
                ' right fit curve styles.
                Return GetDefaultCombinedStyleRight()
            End Get
        End Property

        <Description("The style of any stacked plots, plotted on the left (Y1) axis. Note: Colors are overidden by the StackedColorList!"),
        Category("d) Further Curves"), DisplayName("Stacked plots (Y1)")>
        Public Property LeftStackedPlotStyle As New CurveStyle

        <Description("The style of any stacked plots, plotted on the left (Y2) axis. Note: Colors are overidden by the StackedColorList!"),
        Category("d) Further Curves"), DisplayName("Stacked plots (Y2)")>
        Public Property RightStackedPlotStyle As New CurveStyle

        <Description("The style of the test fit curve"),
        Category("d) Further Curves"), DisplayName("Test fit style")>
        Public Property TestfitStyle As New CurveStyle

        <Description("The style of inactive data"),
        Category("d) Further Curves"), DisplayName("Inactive data style")>
        Public Property InActiveDataStyle As New CurveStyle


        <Description("The style of the X-axis"),
         Category("e) Axis styles"), DisplayName("X-axis style")>
        Public Property XAxisStyle As New AxisStyle

        <Description("The style of the left (Y1) axis"),
         Category("e) Axis styles"), DisplayName("Y1-axis style")>
        Public Property Y1AxisStyle As New AxisStyle


        <Description("The style of the right (Y2) axis"),
         Category("e) Axis styles"), DisplayName("Y2-axis style")>
        Public Property Y2AxisStyle As New AxisStyle

        ''' <summary>
        ''' List of colors whose ToString gives the property grid a short summary, for example "12
        ''' colors" for a twelve-entry list, instead of the type name.
        ''' </summary>
        Public Class ColorList : Inherits List(Of Color)

            Public Overrides Function ToString() As String
                Return MyBase.Count.ToString & " colors"
            End Function
        End Class

        ''' <summary>
        ''' Excluded from XML because XmlSerializer handles this Color list poorly; its contents are
        ''' carried in StackColorListARGB, which must be refreshed before Save and converted back
        ''' after Load.
        ''' </summary>
        <Description("List of colors used for stacked graphs like the Combined Data Plot"),
         Category("f) Chart Colors"), DisplayName("Stack color list"),
         Xml.Serialization.XmlIgnore()>
        Public Property StackColorList As New ColorList

        ''' <summary>
        ''' When True, StyleStackedSeries gives each stacked series its own marker shape and dash
        ''' pattern, counting separately per series type.
        ''' </summary>
        <Description("If enabled, for stacked plots the plot styles are cycled as well."),
         Category("f) Chart Colors"), DisplayName("Cycle stacked plot styles")>
        Public Property CyclePlotStyles As Boolean

        ''' <summary>
        ''' The colorlist saved in argb format for XML Serialization, do not use!
        ''' </summary>
        Public Sub SetColorListToArgbList()
            ' Writes the backing field of StackColorListARGB directly and replaces any earlier
            ' list, so the integer list always mirrors the current colors exactly.
            _StackColorListARGB = New List(Of Integer)
            ' Each Color becomes its 32-bit ARGB integer, the form XmlSerializer writes as a plain
            ' list of numbers.
            _StackColorListARGB.AddRange(_StackColorList.Select(Function(c) c.ToArgb()))
        End Sub
        Public Sub SetArgbListToColorList()
            ' When the file had no ARGB list, the property stays Nothing and the stack colors that
            ' SetDefaults put in place are kept.
            If _StackColorListARGB IsNot Nothing Then
                ' A new list replaces the old one rather than appending, so the loaded colors
                ' appear in file order with no defaults mixed in.
                _StackColorList = New ColorList()
                For i As Integer = 0 To _StackColorListARGB.Count - 1
                    ' Each stored integer goes through GraphingTools.LookupColor, the same
                    ' conversion the single-color ARGB setters use.
                    _StackColorList.Add(GraphingTools.LookupColor(_StackColorListARGB(i)))
                Next
            End If
        End Sub

        ''' <summary>
        ''' The Color itself is XmlIgnored; its value reaches the file through
        ''' GraphInnerBackColorARGB, which writes an element with this same name.
        ''' </summary>
        <Description("The background color in the inner part of the graph"),
         Category("f) Chart Colors"), DisplayName("Inner chart background"),
         Xml.Serialization.XmlIgnore()>
        Public Property GraphInnerBackColor As Color

        <Description("The top-left color of the diagonal background gradient of the graph"),
         Category("f) Chart Colors"), DisplayName("Gradient top-left color"),
         Xml.Serialization.XmlIgnore()>
        Public Property GraphTopLeftColor As Color

        <Description("The bottom-right color of the diagonal background gradient of the graph"),
         Category("f) Chart Colors"), DisplayName("Gradient bottom-right color"),
         Xml.Serialization.XmlIgnore()>
        Public Property GraphBottomRightColor As Color

        ''' <summary>
        ''' Passed unchanged to the graph's ScalingFactor by UpdateGraphColors; SetDefaults sets it
        ''' to 1.
        ''' </summary>
        <Description("The overall scaling factor of the graph, that applies to all elements"), Category("g) Fonts && Appearance"), DisplayName("Scaling Factor")>
        Public Property ScalingFactor As Single

        <Description("The thickness of the axis lines"), Category("g) Fonts && Appearance"), DisplayName("Axis thickness")>
        Public Property AxisThickness As Single

        ''' <summary>
        ''' Font cannot be written by XmlSerializer directly, so LegendFontString stores it as an
        ''' invariant-culture string under the element name LegendFont.
        ''' </summary>
        <Description("The font used to draw the graph legend"), Category("g) Fonts && Appearance"), DisplayName("Legend font"),
         Xml.Serialization.XmlIgnore()>
        Public Property LegendFont As Font


#Region "XMLSerialization"
        ''' <summary>
        ''' Uses the element name of the XmlIgnored Color property, so the XML element
        ''' GraphInnerBackColor holds an integer ARGB value instead of a Color structure.
        ''' </summary>
        <XmlElement("GraphInnerBackColor"), Browsable(False)>
        Public Property GraphInnerBackColorARGB As Int32
            Get
                ' ToArgb packs alpha, red, green and blue into one Int32, so named and custom
                ' colors alike are written as a number.
                Return GraphInnerBackColor.ToArgb()
            End Get
            Set(value As Int32)
                ' During deserialization this setter is the only route by which the saved color
                ' reaches GraphInnerBackColor.
                GraphInnerBackColor = GraphingTools.LookupColor(value)
            End Set
        End Property
        ''' <summary>
        ''' Same integer shadow arrangement as GraphInnerBackColorARGB, here for the top-left corner
        ''' of the background gradient.
        ''' </summary>
        <XmlElement("GraphTopLeftColor"), Browsable(False)>
        Public Property GraphTopLeftColorARGB As Int32
            Get
                Return GraphTopLeftColor.ToArgb()
            End Get
            Set(value As Int32)
                GraphTopLeftColor = GraphingTools.LookupColor(value)
            End Set
        End Property
        ''' <summary>
        ''' Same integer shadow arrangement, here for the bottom-right corner of the background
        ''' gradient.
        ''' </summary>
        <XmlElement("GraphBottomRightColor"), Browsable(False)>
        Public Property GraphBottomRightColorARGB As Int32
            Get
                Return GraphBottomRightColor.ToArgb()
            End Get
            Set(value As Int32)
                GraphBottomRightColor = GraphingTools.LookupColor(value)
            End Set
        End Property
        ''' <summary>
        ''' Serialized form of StackColorList, filled only by SetColorListToArgbList; between a Save
        ''' and a later edit of the color list it can hold stale values, which is harmless because
        ''' Load is the only reader.
        ''' </summary>
        <Browsable(False)>
        Public Property StackColorListARGB As List(Of Int32)
        <XmlElement("LegendFont"), Browsable(False)>
        Public Property LegendFontString As String
            Get
                ' The Font TypeDescriptor converter turns the font into an invariant-culture
                ' string, so a file saved under one culture reads back the same under another.
                Return TypeDescriptor.GetConverter(GetType(Font)).ConvertToInvariantString(LegendFont)
            End Get
            Set(value As String)
                ' Converts the string back with the same invariant converter that the getter used,
                ' then casts the result to Font.
                LegendFont = DirectCast(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(value), Font)
            End Set
        End Property

#End Region

        ''' <summary>
        ''' Applies only the axis styles and chart-level settings; series appearance is left to the
        ''' curve styles and StyleStackedSeries. A Nothing graph leaves everything unchanged.
        ''' </summary>
        Public Sub UpdateGraphColors(ByVal Graph As jwGraphControl)
            If Graph IsNot Nothing Then
                ' Each AxisStyle writes its settings onto the matching axis object of the graph:
                ' X, Y1 for the left and Y2 for the right.
                XAxisStyle.ApplyStyle(Graph.XAxis)
                Y1AxisStyle.ApplyStyle(Graph.Y1Axis)
                Y2AxisStyle.ApplyStyle(Graph.Y2Axis)
                Graph.TopLeftColor = GraphTopLeftColor
                Graph.BottomRightColor = GraphBottomRightColor
                Graph.GraphBackColor = GraphInnerBackColor
                Graph.ScalingFactor = ScalingFactor
                Graph.AxisThickness = AxisThickness
                Graph.Legend.Font = LegendFont
            End If
        End Sub

        ''' <summary>
        ''' Styles a group of stacked series in two optional passes: cycling marker and dash
        ''' patterns when CyclePlotStyles is set, then applying the axis-matching stacked curve
        ''' style when applyStyle is True. Series colors are not set by this method.
        ''' </summary>
        Public Sub StyleStackedSeries(ByVal seriesList As IEnumerable(Of prilarix.jwGraph.Series), applyStyle As Boolean, conserveSeriesType As Boolean)
            ' A Nothing or empty list returns at once, so neither pass runs and no series is
            ' touched.
            If seriesList Is Nothing OrElse seriesList.Count = 0 Then Return

            'First: Cycle through styles to make sure we have different line and marker types
            If CyclePlotStyles Then
                ' Four dash patterns to cycle through; the index wraps with Mod, so the fifth
                ' series of one type returns to Solid.
                Dim lineStyleList As DashStyle() = {DashStyle.Solid, DashStyle.Dash, DashStyle.Dot, DashStyle.DashDot}
                Dim markerStyleList As Series.enumMarkerStyle() = {
                    Series.enumMarkerStyle.Circle,
                    Series.enumMarkerStyle.Rectangle,
                    Series.enumMarkerStyle.Diamond,
                    Series.enumMarkerStyle.Triangle,
                    Series.enumMarkerStyle.Star,
                    Series.enumMarkerStyle.Cross,
                    Series.enumMarkerStyle.Plus}

                ' Modulus values for the wrap-around of the two counters.
                Dim nLineStyles As Integer = lineStyleList.Count, nMarkerStyles As Integer = markerStyleList.Count
                ' One counter per series type, so for example Point series and Line series each
                ' start at the first marker and dash on their own.
                Dim lineStyleToUse As New Dictionary(Of Series.enumSeriesType, Integer)
                Dim markerStyleToUse As New Dictionary(Of Series.enumSeriesType, Integer)

                'There will be different markers for each different seriestype, but linestyles only for the same seriestype
                For Each type In [Enum].GetValues(GetType(Series.enumSeriesType))
                    ' Every enum value is seeded with index 0, so looking up any series type below
                    ' always finds a key.
                    lineStyleToUse.Add(type, 0)
                    markerStyleToUse.Add(type, 0)
                Next
                For l As Integer = 0 To seriesList.Count - 1
                    Dim series As prilarix.jwGraph.Series = seriesList(l)
                    Dim curveStyle As CurveStyle = Nothing
                    ' Any series not on the primary axis is treated as a right (Y2) series.
                    If series.YAxisType <> Axis.enumAxisLocation.Primary Then
                        curveStyle = RightStackedPlotStyle
                    Else
                        curveStyle = LeftStackedPlotStyle
                    End If
                    ' Worked example: three Point series get Circle, Rectangle and Diamond markers
                    ' with Solid, Dash and Dot lines; a Line series placed between them would
                    ' still start at Circle and Solid.
                    Dim markerstyle As Series.enumMarkerStyle = markerStyleList(markerStyleToUse(series.SeriesType))
                    Dim linestyle As DashStyle = lineStyleList(lineStyleToUse(series.SeriesType))
                    series.MarkerStyle = markerstyle
                    series.LineStyle = linestyle

                    ' Advances only the counter of this series' type, wrapping after seven markers
                    ' and four dashes, so marker and dash combinations repeat only after 28 series
                    ' of one type.
                    markerStyleToUse(series.SeriesType) = (markerStyleToUse(series.SeriesType) + 1) Mod nMarkerStyles
                    lineStyleToUse(series.SeriesType) = (lineStyleToUse(series.SeriesType) + 1) Mod nLineStyles
                Next

            End If

            ' Applies the stacked curve style while keeping each series' own marker, dash and, if
            ' asked, series type.
            If applyStyle Then
                For Each series As prilarix.jwGraph.Series In seriesList
                    ' The primary axis uses the left stacked style and every other axis location
                    ' uses the right one, matching the cycling pass above.
                    Dim curveStyle As CurveStyle = (If(series.YAxisType = Axis.enumAxisLocation.Primary, LeftStackedPlotStyle, RightStackedPlotStyle))
                    ' Marker, dash and type are saved before applying the style so they can be put
                    ' back afterwards, preserving either the cycled patterns or whatever the
                    ' series already had.
                    Dim markerStyle As Series.enumMarkerStyle = series.MarkerStyle
                    Dim lineStyle As DashStyle = series.LineStyle
                    Dim type As Series.enumSeriesType = series.SeriesType

                    ' Applies the curve style without touching colors, leaving per-series colors,
                    ' such as ones drawn from a color list, in place.
                    curveStyle.ApplyStyleWithoutColor(series)

                    ' Restoring here means the stacked curve style never supplies marker shape or
                    ' dash pattern through this method, whether or not cycling ran.
                    series.MarkerStyle = markerStyle
                    series.LineStyle = lineStyle
                    ' Without conserveSeriesType, the series keeps whatever series type
                    ' ApplyStyleWithoutColor gave it.
                    If conserveSeriesType Then series.SeriesType = type
                Next
            End If
        End Sub

        ''' <summary>
        ''' Combines the markers of the exact-fit style with the line of the interpolated fit style
        ''' into one point-and-line curve, so a single series can show both.
        ''' </summary>
        Private Function GetDefaultCombinedStyleLeft() As CurveStyle
            Dim curvestyle As New CurveStyle
            ' PointLine is fixed here regardless of the source styles' series types, so both
            ' markers and a connecting line are drawn.
            curvestyle.SeriesType = Series.enumSeriesType.PointLine
            curvestyle.MarkerStyle = LeftExactFitCurveStyle.MarkerStyle
            curvestyle.MarkerSize = LeftExactFitCurveStyle.MarkerSize
            curvestyle.MarkerBorderColor = LeftExactFitCurveStyle.MarkerBorderColor
            curvestyle.MarkerBorderWidth = LeftExactFitCurveStyle.MarkerBorderWidth
            curvestyle.MarkerFillColor = LeftExactFitCurveStyle.MarkerFillColor
            ' Line width, color and dash come from the interpolated fit style, so the combined
            ' curve's line looks like the fit curve's line.
            curvestyle.LineWidth = LeftFitCurveStyle.LineWidth
            curvestyle.LineColor = LeftFitCurveStyle.LineColor
            curvestyle.LineStyle = LeftFitCurveStyle.LineStyle

            Return curvestyle
        End Function
        ''' <summary>
        ''' Mirror of GetDefaultCombinedStyleLeft for the right (Y2) axis.
        ''' </summary>
        Private Function GetDefaultCombinedStyleRight() As CurveStyle
            Dim curvestyle As New CurveStyle
            curvestyle.SeriesType = Series.enumSeriesType.PointLine
            curvestyle.MarkerStyle = RightExactFitCurveStyle.MarkerStyle
            curvestyle.MarkerSize = RightExactFitCurveStyle.MarkerSize
            curvestyle.MarkerBorderColor = RightExactFitCurveStyle.MarkerBorderColor
            curvestyle.MarkerBorderWidth = RightExactFitCurveStyle.MarkerBorderWidth
            curvestyle.MarkerFillColor = RightExactFitCurveStyle.MarkerFillColor
            curvestyle.LineWidth = RightFitCurveStyle.LineWidth
            curvestyle.LineColor = RightFitCurveStyle.LineColor
            curvestyle.LineStyle = RightFitCurveStyle.LineStyle

            Return curvestyle
        End Function

        ''' <summary>
        ''' Returns Nothing on any failure, for example a missing file or XML that does not match
        ''' this type, so callers must check the result instead of catching exceptions.
        ''' </summary>
        Public Shared Function Load(ByVal f As String) As ImpedancePlotStyle
            ' XmlSerializer creates the object with the parameterless constructor, so defaults and
            ' a new GUID exist before file values overwrite them.
            Dim reader As New XmlSerializer(GetType(ImpedancePlotStyle))
            Try
                Using fs As Stream = File.OpenRead(f)
                    Dim ret As ImpedancePlotStyle = CType(reader.Deserialize(fs), ImpedancePlotStyle)
                    ' SourceFile is overwritten with the actual path read, replacing any path
                    ' stored inside the XML.
                    ret.SourceFile = f
                    ' A style read from disk is never flagged as the default style, even if the
                    ' file says otherwise.
                    ret.IsDefaultStyle = False
                    ret.SetArgbListToColorList() 'deserializing the StackedColorList is a problem for the XmlSerializer, therefore we save it as ARGB list
                    Return ret
                End Using
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Writes the style as XML to the given path, replacing any existing file, and reports
        ''' success as True or False instead of throwing.
        ''' </summary>
        Public Function Save(ByVal f As String) As Boolean
            ' The ARGB list is refreshed before the serializer runs so the file holds the current
            ' stack colors.
            Me.SetColorListToArgbList() 'this needs to be done before we serialize the style since the StackColorList is not serialized
            Dim writer As New XmlSerializer(GetType(ImpedancePlotStyle))
            Try
                ' Changed is set before writing so the saved file carries the new time; if writing
                ' then fails, the in-memory time stays updated anyway.
                Me.Changed = DateTime.Now
                Using fs As Stream = File.Create(f)
                    writer.Serialize(fs, Me)
                End Using
                ' SourceFile is updated only after serialization succeeds, so a failed save keeps
                ' the previous path.
                Me.SourceFile = f
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Creates and sets a new GUID for this object
        ''' </summary>
        Public Sub SetUniqueID()
            ' The GUID string is the value that identifies this style; Duplicate produces a copy
            ' with a different one, and CopyOverFrom leaves the target's own ID in place.
            Dim newId As String = Guid.NewGuid.ToString
            Me.UniqueID = newId
        End Sub

        ''' <summary>
        ''' Builds a new style whose nested curve and axis styles are separate duplicates, so
        ''' editing the copy does not change the original; UniqueID is not copied, so the copy keeps
        ''' the fresh GUID from its constructor.
        ''' </summary>
        Public Function Duplicate() As ImpedancePlotStyle
            ' The constructor runs SetDefaults first; every property set here or below then
            ' replaces the corresponding default.
            Dim ret As New ImpedancePlotStyle With {
                .LeftDataCurveStyle = LeftDataCurveStyle.Duplicate, .RightDataCurveStyle = RightDataCurveStyle.Duplicate, .LeftFitCurveStyle = LeftFitCurveStyle.Duplicate, .RightFitCurveStyle = RightFitCurveStyle.Duplicate,
            .LeftExactFitCurveStyle = LeftExactFitCurveStyle.Duplicate, .RightExactFitCurveStyle = RightExactFitCurveStyle.Duplicate, .TestfitStyle = TestfitStyle.Duplicate, .InActiveDataStyle = InActiveDataStyle.Duplicate, .LeftStackedPlotStyle = LeftStackedPlotStyle.Duplicate, .RightStackedPlotStyle = RightStackedPlotStyle.Duplicate,
            .IsDefaultStyle = Me.IsDefaultStyle, .StackColorList = New ColorList}
            ' The new list gets the same Color values, which are structures, so later changes to
            ' either list do not affect the other.
            ret.StackColorList.AddRange(Me.StackColorList)
            ret.XAxisStyle = Me.XAxisStyle.Duplicate
            ret.Y1AxisStyle = Me.Y1AxisStyle.Duplicate
            ret.Y2AxisStyle = Me.Y2AxisStyle.Duplicate
            ret.GraphInnerBackColor = Me.GraphInnerBackColor
            ret.GraphTopLeftColor = Me.GraphTopLeftColor
            ret.GraphBottomRightColor = Me.GraphBottomRightColor
            ret.AxisThickness = Me.AxisThickness
            ' The same Font object is assigned, so both styles refer to one Font instance.
            ret.LegendFont = Me.LegendFont
            ret.SourceFile = Me.SourceFile
            ret.Name = Me.Name
            ret.Description = Me.Description
            ret.Created = Me.Created
            ret.Changed = Me.Changed
            ret.ScalingFactor = Me.ScalingFactor
            ret.CyclePlotStyles = Me.CyclePlotStyles
            Return ret
        End Function
        ''' <summary>
        ''' Overwrites this style from Source while keeping this object and its nested curve and
        ''' axis style objects, so any code holding references to those sub-styles sees the new
        ''' values; UniqueID is left unchanged.
        ''' </summary>
        Public Sub CopyOverFrom(ByVal Source As ImpedancePlotStyle)
            ' CopyOverFrom on each sub-style copies values into the existing object instead of
            ' replacing the reference.
            Me.LeftDataCurveStyle.CopyOverFrom(Source.LeftDataCurveStyle)
            Me.RightDataCurveStyle.CopyOverFrom(Source.RightDataCurveStyle)
            Me.LeftFitCurveStyle.CopyOverFrom(Source.LeftFitCurveStyle)
            Me.RightFitCurveStyle.CopyOverFrom(Source.RightFitCurveStyle)
            Me.LeftExactFitCurveStyle.CopyOverFrom(Source.LeftExactFitCurveStyle)
            Me.RightExactFitCurveStyle.CopyOverFrom(Source.RightExactFitCurveStyle)
            Me.TestfitStyle.CopyOverFrom(Source.TestfitStyle)
            Me.InActiveDataStyle.CopyOverFrom(Source.InActiveDataStyle)
            Me.LeftStackedPlotStyle.CopyOverFrom(Source.LeftStackedPlotStyle)
            Me.RightStackedPlotStyle.CopyOverFrom(Source.RightStackedPlotStyle)
            Me.IsDefaultStyle = Source.IsDefaultStyle

            ' The color list, unlike the sub-styles, is replaced by a new list, so an earlier
            ' reference to the old StackColorList no longer reflects this style.
            Me.StackColorList = New ColorList
            Me.StackColorList.AddRange(Source.StackColorList)
            Me.XAxisStyle.CopyOverFrom(Source.XAxisStyle)
            Me.Y1AxisStyle.CopyOverFrom(Source.Y1AxisStyle)
            Me.Y2AxisStyle.CopyOverFrom(Source.Y2AxisStyle)
            Me.GraphInnerBackColor = Source.GraphInnerBackColor
            Me.GraphTopLeftColor = Source.GraphTopLeftColor
            Me.GraphBottomRightColor = Source.GraphBottomRightColor
            Me.AxisThickness = Source.AxisThickness
            ' The Font reference is taken over from Source, so both styles share one Font
            ' instance.
            Me.LegendFont = Source.LegendFont
            Me.SourceFile = Source.SourceFile
            Me.Name = Source.Name
            Me.Description = Source.Description
            Me.Created = Source.Created
            Me.Changed = Source.Changed
            Me.ScalingFactor = Source.ScalingFactor
            Me.CyclePlotStyles = Source.CyclePlotStyles
        End Sub

        ''' <summary>
        ''' Establishes the full default look; the constructor calls it before any deserialized
        ''' values are applied, so the values here also fill any elements missing from a file.
        ''' </summary>
        Private Sub SetDefaults()
            ' Created and Changed are set from two separate reads of the clock, so they may differ
            ' by a tiny amount.
            Created = Date.Now
            Changed = Date.Now
            Name = "New style"
            Description = "" 'No Comments
            ' Assigns a new GUID each time, so every freshly built style has its own identity.
            SetUniqueID()
            IsDefaultStyle = False

            ' Default left data: circle markers without connecting lines, since the series type is
            ' Point, filled in MediumSlateBlue.
            LeftDataCurveStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Point,
                                                      .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                      .MarkerSize = 9,
                                                      .MarkerBorderColor = Color.Black,
                                                      .MarkerBorderWidth = 1,
                                                      .MarkerFillColor = Color.MediumSlateBlue,
                                                      .LineWidth = 2,
                                                      .LineColor = Color.MediumSlateBlue,
                                                      .LineStyle = DashStyle.Solid,
                                                      .SeriesEnabled = True}
            ' Same as the left data style, but in orange, to tell right-axis (Y2) data apart from
            ' left-axis data.
            RightDataCurveStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Point,
                                                       .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                       .MarkerSize = 9,
                                                       .MarkerBorderColor = Color.Black,
                                                       .MarkerBorderWidth = 1,
                                                       .MarkerFillColor = Color.Orange,
                                                       .LineWidth = 2,
                                                       .LineColor = Color.Orange,
                                                       .LineStyle = DashStyle.Solid,
                                                       .SeriesEnabled = True}
            ' Fit curves default to lines only; their marker settings matter only where another
            ' style borrows them.
            LeftFitCurveStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Line,
                                                     .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                     .MarkerSize = 4,
                                                     .MarkerBorderColor = Color.Black,
                                                     .MarkerBorderWidth = 1,
                                                     .MarkerFillColor = Color.Blue,
                                                     .LineWidth = 2,
                                                     .LineColor = Color.Blue,
                                                     .LineStyle = DashStyle.Solid,
                                                     .SeriesEnabled = True}
            RightFitCurveStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Line,
                                                      .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                      .MarkerSize = 4,
                                                      .MarkerBorderColor = Color.Black,
                                                      .MarkerBorderWidth = 1,
                                                      .MarkerFillColor = Color.Orange,
                                                      .LineWidth = 2,
                                                      .LineColor = Color.Orange,
                                                      .LineStyle = DashStyle.Solid,
                                                      .SeriesEnabled = True}
            ' Exact-fit points are small red dots without borders; GetDefaultCombinedStyleLeft
            ' borrows these marker settings.
            LeftExactFitCurveStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Point,
                                                      .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                      .MarkerSize = 4,
                                                      .MarkerBorderColor = Color.Transparent,
                                                      .MarkerBorderWidth = 0,
                                                      .MarkerFillColor = Color.Red,
                                                      .LineWidth = 1,
                                                      .LineColor = Color.Red,
                                                      .LineStyle = DashStyle.Solid,
                                                      .SeriesEnabled = True}
            RightExactFitCurveStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Point,
                                                       .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                       .MarkerSize = 4,
                                                       .MarkerBorderColor = Color.Transparent,
                                                       .MarkerBorderWidth = 0,
                                                       .MarkerFillColor = Color.Brown,
                                                       .LineWidth = 1,
                                                       .LineColor = Color.Brown,
                                                       .LineStyle = DashStyle.Solid,
                                                       .SeriesEnabled = True}
            ' Test fit: lime line with transparent markers, so only the line shows.
            TestfitStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Line,
                                                .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                .MarkerSize = 4,
                                                .MarkerBorderColor = Color.Transparent,
                                                .MarkerBorderWidth = 0.0F,
                                                .MarkerFillColor = Color.Transparent,
                                                .LineWidth = 2.0F,
                                                .LineColor = Color.Lime,
                                                .LineStyle = DashStyle.Solid,
                                                .SeriesEnabled = True}
            ' Inactive data uses gray, bordered circles of the same size as active data, so
            ' excluded points stay visible but muted.
            InActiveDataStyle = New CurveStyle With {.SeriesType = Series.enumSeriesType.Point,
                                                     .MarkerStyle = Series.enumMarkerStyle.Circle,
                                                     .MarkerSize = 9.0F,
                                                     .MarkerBorderColor = Color.Silver,
                                                     .MarkerBorderWidth = 2.0F,
                                                     .MarkerFillColor = Color.LightGray,
                                                     .LineWidth = 1.0F,
                                                     .LineColor = Color.LightGray,
                                                     .LineStyle = DashStyle.Solid,
                                                     .SeriesEnabled = True}


            ' Must come after the data styles above are assigned; the stacked styles start as
            ' copies of the data styles, and the Right stacked style is copied from
            ' RightDataCurveStyle.
            LeftStackedPlotStyle.CopyOverFrom(LeftDataCurveStyle)
            RightStackedPlotStyle.CopyOverFrom(RightDataCurveStyle)
            ' The right stacked style is set to rectangles so right-axis stacked series differ in
            ' shape from left-axis ones.
            RightStackedPlotStyle.MarkerStyle = prilarix.jwGraph.Series.enumMarkerStyle.Rectangle

            ' X and Y1 axes share the same defaults: black lines, dashed silver gridlines, a
            ' dotted blue origin line and exponential tick labels.
            XAxisStyle = New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black,
                                             .Tickcolor = Color.Black,
                                             .AxisTitleFont = New Font("Tahoma", 20.0F),
                                             .TicklabelFont = New Font("Arial Narrow", 11.0F),
                                             .Origincolor = Color.Blue,
                                             .GridlineColor = Color.Silver,
                                             .GridlineStyle = DashStyle.Dash,
                                             .GridlineThickness = 1.0F,
                                             .OriginLineStyle = DashStyle.Dot,
                                             .OriginLineWidth = 1.0F,
                                             .ShowOriginLine = True,
                                             .GridlinesEnabled = True,
                                             .TickNumberFormat = AxisStyle.NumberFormats.Exponential}
            Y1AxisStyle = New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black,
                                             .Tickcolor = Color.Black,
                                             .AxisTitleFont = New Font("Tahoma", 20.0F),
                                             .TicklabelFont = New Font("Arial Narrow", 11.0F),
                                             .Origincolor = Color.Blue,
                                             .GridlineColor = Color.Silver,
                                             .GridlineStyle = DashStyle.Dash,
                                             .GridlineThickness = 1.0F,
                                             .OriginLineStyle = DashStyle.Dot,
                                             .OriginLineWidth = 1.0F,
                                             .ShowOriginLine = True,
                                             .GridlinesEnabled = True,
                                             .TickNumberFormat = AxisStyle.NumberFormats.Exponential}
            ' Y2 differs from Y1 by a red origin line and disabled, transparent, zero-width
            ' gridlines, so only the left axis draws a grid.
            Y2AxisStyle = New AxisStyle With {.Axiscolor = Color.Black, .TitleColor = Color.Black,
                                             .Tickcolor = Color.Black,
                                             .AxisTitleFont = New Font("Tahoma", 20.0F),
                                             .TicklabelFont = New Font("Arial Narrow", 11.0F),
                                             .Origincolor = Color.Red,
                                             .GridlineColor = Color.Transparent,
                                             .GridlineStyle = DashStyle.Dash,
                                             .GridlineThickness = 0.0F,
                                             .OriginLineStyle = DashStyle.Dot,
                                             .OriginLineWidth = 1.0F,
                                             .ShowOriginLine = True,
                                             .GridlinesEnabled = False,
                                             .TickNumberFormat = AxisStyle.NumberFormats.Exponential}
            'Chart Colors
            GraphInnerBackColor = Color.White
            ' Top-left and bottom-right corners of the diagonal background gradient that
            ' UpdateGraphColors passes to the graph.
            GraphTopLeftColor = Color.LightSteelBlue
            GraphBottomRightColor = Color.GhostWhite

            ScalingFactor = 1.0F
            ' Axis line thickness in the graph's own units, passed unchanged by UpdateGraphColors.
            AxisThickness = 2.0F
            LegendFont = New Font("Arial", 10.0F)

            ' A new list receives the graph library's default color set, so a new style begins
            ' with the same stack colors as the library.
            StackColorList = New ColorList
            Me.StackColorList.AddRange(prilarix.jwGraph.SeriesCollection.GetDefaultColorList)
            ' Style cycling for stacked plots is off by default, so StyleStackedSeries skips its
            ' cycling pass unless a user enables it.
            CyclePlotStyles = False
        End Sub

    End Class

End Namespace
