' Holds the look of one graph axis: its colours, fonts, gridline and origin-line settings, and
' tick number format. ApplyStyle copies these settings onto a chart axis object. The attributes
' let a property grid show the class as an expandable entry with ordered groups. Color and Font
' properties are kept out of XML serialization; hidden proxy properties store them as ARGB
' integers and invariant font strings instead. Duplicate and CopyOverFrom make copies for editing,
' and they differ in how fonts are handled.
Imports System.ComponentModel
Imports System.ComponentModel.Design
Imports System.Windows.Forms.Design
Imports System.Drawing.Design
Imports System.Drawing.Drawing2D
Imports System.Xml.Serialization

Namespace ImpedanceGraphing.GraphStyle
  ''' <summary>
  ''' ExpandableObjectConverter lets a property grid open the nested properties in place; the
  ''' collapsed row shows the text from ToString.
  ''' </summary>
  <Serializable()>
  <DesignerAttribute(GetType(ComponentDesigner))>
  <TypeConverterAttribute(GetType(ExpandableObjectConverter))>
  Public Class AxisStyle


#Region "Propertygrid options"

    ''' <summary>
    ''' Not excluded from XML, so the enum value is serialized directly; ApplyStyle passes it to the
    ''' axis as AxisNumberStyle.
    ''' </summary>
    <Description("The general format of the tick label numbers")>
    <Category("b) Fonts & Appearance")>
    <DisplayName("Tick label style")>
    Public Property TickNumberFormat As NumberFormats

    ''' <summary>
    ''' Text on the collapsed row in the property grid, prompting the user to expand it.
    ''' </summary>
    Overrides Function ToString() As String
      Return "Expand for further options..."
    End Function

#Region "Colors"

    ''' <summary>
    ''' The letter prefix of each Category keeps the groups in a fixed order, because the grid sorts
    ''' categories alphabetically.
    ''' </summary>
    <Description("The text color of the axis title")>
    <Category("a) Colors")>
    <DisplayName("Title color")>
    <XmlIgnore>
    Public Property TitleColor As Color

    <Description("The text color of the tick labels")>
    <Category("a) Colors")>
    <DisplayName("Tick label color")>
    <XmlIgnore>
    Public Property Tickcolor As Color

    <Description("The text color of the axis line")>
    <Category("a) Colors")>
    <DisplayName("Axis line color")>
    <XmlIgnore>
    Public Property Axiscolor As Color

#End Region


#Region "Fonts & Appearance"

    ''' <summary>
    ''' Held by reference: Duplicate and ApplyStyle share the same Font object, while CopyOverFrom
    ''' makes its own clone.
    ''' </summary>
    <Description("The font that is used for drawing the axis title")>
    <Category("b) Fonts & Appearance")>
    <DisplayName("Axis title font")>
    <XmlIgnore>
    Public Property AxisTitleFont As Font

    <Description("The font that is used for drawing the tick mark labels of the axis")>
    <Category("b) Fonts & Appearance")>
    <DisplayName("Tick label font")>
    <XmlIgnore>
    Public Property TicklabelFont As Font

#End Region

#Region "Gridlines"

    <Description("Selects if the gridlines for this axis are shown (true) or not (false)")>
    <Category("c) Gridlines")>
    <DisplayName("Gridlines enabled")>
    Public Property GridlinesEnabled As Boolean

    <Description("The color of the gridlines of this axis")>
    <Category("c) Gridlines")>
    <DisplayName("Gridline color")>
    <XmlIgnore>
    Public Property GridlineColor As Color

    ''' <summary>
    ''' A plain Single that is serialized directly, with no range check here.
    ''' </summary>
    <Description("The thickness of the gridlines of this axis")>
    <Category("c) Gridlines")>
    <DisplayName("Gridline thickness")>
    Public Property GridlineThickness As Single

    <Description("The style of the gridlines of this axis. ""Custom"" is not supported!")>
    <Category("c) Gridlines")>
    <DisplayName("Gridline style")>
    Public Property GridlineStyle As DashStyle

#End Region

#Region "Origin Line"

    <Description("Enables (true) or disables (false) the drawing of the origin line")>
    <Category("d) Origin line")>
    <DisplayName("Origin line enabled")>
    Public Property ShowOriginLine As Boolean

    <Description("The color of the line through the axis' origin")>
    <Category("d) Origin line")>
    <DisplayName("Origin line color")>
    <XmlIgnore>
    Public Property Origincolor As Color

    <Description("The thickness of the line through the axis' origin")>
    <Category("d) Origin line")>
    <DisplayName("Origin line thickness")>
    Public Property OriginLineWidth As Single

    <Description("The style of the line through the axis' origin. ""Custom"" is not supported!")>
    <Category("d) Origin line")>
    <DisplayName("Origin line style")>
    Public Property OriginLineStyle As DashStyle

#End Region

#End Region

#Region "Serializable properties"
    ''' <summary>
    ''' Proxy for TitleColor. The getter stores the colour as a 32-bit ARGB integer, so opaque red
    ''' becomes &amp;HFFFF0000 (-65536); the setter turns it back through GraphingTools.LookupColor.
    ''' Browsable(False) keeps it out of the grid.
    ''' </summary>
    <XmlElement("TitleColor")>
    <Browsable(False)>
    Public Property TitleColorARGB As Integer
      Get
        Return Me.TitleColor.ToArgb()
      End Get
      Set(value As Integer)
        Me.TitleColor = GraphingTools.LookupColor(value)
      End Set
    End Property

    <XmlElement("Tickcolor")>
    <Browsable(False)>
    Public Property TickcolorARGB As Integer
      Get
        Return Me.Tickcolor.ToArgb()
      End Get
      Set(value As Integer)
        Me.Tickcolor = GraphingTools.LookupColor(value)
      End Set
    End Property
    <XmlElement("Axiscolor")>
    <Browsable(False)>
    Public Property AxiscolorARGB As Integer
      Get
        Return Me.Axiscolor.ToArgb()
      End Get
      Set(value As Integer)
        Me.Axiscolor = GraphingTools.LookupColor(value)
      End Set
    End Property
    <XmlElement("Origincolor")>
    <Browsable(False)>
    Public Property OrigincolorARGB As Integer
      Get
        Return Me.Origincolor.ToArgb()
      End Get
      Set(value As Integer)
        Me.Origincolor = GraphingTools.LookupColor(value)
      End Set
    End Property
    ''' <summary>
    ''' The Font type converter writes culture-invariant text such as "Arial, 9pt" and parses it
    ''' back, so stored files read the same under any locale.
    ''' </summary>
    <XmlElement("AxisTitleFont")>
    <Browsable(False)>
    Public Property AxisTitleFontString() As String
      Get
        Return TypeDescriptor.GetConverter(GetType(Font)).ConvertToInvariantString(Me.AxisTitleFont)
      End Get
      Set(ByVal value As String)
        Me.AxisTitleFont = CType(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(value), Font)
      End Set
    End Property

    ''' <summary>
    ''' The stored element is named TickmarkFont even though the property it fills is TicklabelFont;
    ''' that element name must stay as it is for existing data to load.
    ''' </summary>
    <XmlElement("TickmarkFont")>
    <Browsable(False)>
    Public Property TickmarkFontString() As String
      Get
        Return TypeDescriptor.GetConverter(GetType(Font)).ConvertToInvariantString(Me.TicklabelFont)
      End Get
      Set(ByVal value As String)
        Me.TicklabelFont = CType(TypeDescriptor.GetConverter(GetType(Font)).ConvertFromInvariantString(value), Font)
      End Set
    End Property


    ''' <summary>
    ''' Same ARGB round trip as the other colour proxies, here for the gridline colour.
    ''' </summary>
    <XmlElement("GridlineColor")>
    <Browsable(False)>
    Public Property GridlineColorARGB As Integer
      Get
        Return Me.GridlineColor.ToArgb()
      End Get
      Set(value As Integer)
        Me.GridlineColor = GraphingTools.LookupColor(value)
      End Set
    End Property

#End Region

    ''' <summary>
    ''' Copies every setting onto the given axis and does nothing for Nothing; the fonts are handed
    ''' over by reference, not cloned.
    ''' </summary>
    Sub ApplyStyle(a As prilarix.jwGraph.Axis)
      If a IsNot Nothing Then
        a.TitleFont = Me.AxisTitleFont
        a.LabelFont = Me.TicklabelFont
        a.OriginColor = Me.Origincolor
        a.ShowOrigin = Me.ShowOriginLine
        a.OriginLineStyle = Me.OriginLineStyle
        a.OriginLineThickness = Me.OriginLineWidth
        a.AxisColor = Me.Axiscolor
        a.LabelColor = Me.Tickcolor
        a.TitleColor = Me.TitleColor
        a.ShowGridlines = Me.GridlinesEnabled
        a.GridlineColor = Me.GridlineColor
        a.GridlineStyle = Me.GridlineStyle
        a.GridlineThickness = Me.GridlineThickness
        a.AxisNumberStyle = Me.TickNumberFormat
      End If
    End Sub

    ''' <summary>
    ''' Value settings are copied, but both Font properties point to the same Font objects as the
    ''' source, so disposing a font through one copy affects the other.
    ''' </summary>
    Public Function Duplicate() As AxisStyle
      Duplicate = New AxisStyle With {
                                    .AxisTitleFont = Me.AxisTitleFont,
                                    .TicklabelFont = Me.TicklabelFont,
                                    .Origincolor = Me.Origincolor,
                                    .ShowOriginLine = Me.ShowOriginLine,
                                    .OriginLineWidth = Me.OriginLineWidth,
                                    .OriginLineStyle = Me.OriginLineStyle,
                                    .Axiscolor = Me.Axiscolor,
                                    .Tickcolor = Me.Tickcolor,
                                    .TitleColor = Me.TitleColor,
                                    .GridlinesEnabled = Me.GridlinesEnabled,
                                    .GridlineColor = Me.GridlineColor,
                                    .GridlineStyle = Me.GridlineStyle,
                                    .GridlineThickness = Me.GridlineThickness,
                                    .TickNumberFormat = Me.TickNumberFormat
                                    }
    End Function

    ''' <summary>
    ''' Overwrites this instance with the settings of Source and clones both fonts, so this instance
    ''' owns its Font objects. Source and both of its fonts must be set, or the Clone calls fail.
    ''' </summary>
    Public Sub CopyOverFrom(Source As AxisStyle)
      Me.AxisTitleFont = CType(Source.AxisTitleFont.Clone(), Font)
      Me.TicklabelFont = CType(Source.TicklabelFont.Clone(), Font)
      Me.Origincolor = Source.Origincolor
      Me.ShowOriginLine = Source.ShowOriginLine
      Me.OriginLineWidth = Source.OriginLineWidth
      Me.OriginLineStyle = Source.OriginLineStyle
      Me.Axiscolor = Source.Axiscolor
      Me.Tickcolor = Source.Tickcolor
      Me.TitleColor = Source.TitleColor
      Me.GridlinesEnabled = Source.GridlinesEnabled
      Me.GridlineColor = Source.GridlineColor
      Me.GridlineStyle = Source.GridlineStyle
      Me.GridlineThickness = Source.GridlineThickness
      Me.TickNumberFormat = Source.TickNumberFormat
    End Sub

    ''' <summary>
    ''' Choices for tick label numbers, handed to the axis unchanged as AxisNumberStyle.
    ''' </summary>
    Public Enum NumberFormats
      Exponential
      Scientific
      Engineering
    End Enum

  End Class
End Namespace
