Namespace Plugins

    ''' <summary>
    ''' Abstract class for creating plugins for user-defined plot presets.
    ''' </summary>
    Public MustInherit Class LanteTixPlugin_PlotPreset
        Inherits LanteTixPlugin

        ''' <summary>
        ''' Name of the ValueName to be used in the X axis.
        ''' </summary>
        ''' <remarks>
        ''' Use LanteTixPlugin_AxisValue.EmptyValueName to leave the X value empty. No meaningful plot can be made then.
        ''' </remarks>
        Public MustOverride ReadOnly Property XValueName As String
        ''' <summary>
        ''' Name of the ValueName to be used in the Y1 axis.
        ''' </summary>
        ''' <remarks>
        ''' Use LanteTixPlugin_AxisValue.EmptyValueName to leave the Y1 value empty. No meaningful plot can be made then.
        ''' </remarks>
        Public MustOverride ReadOnly Property Y1ValueName As String
        ''' <summary>
        ''' Name of the ValueName to be used in the Y2 axis.
        ''' </summary>
        ''' <remarks>
        ''' Use LanteTixPlugin_AxisValue.EmptyValueName to leave the Y2 value empty.
        ''' </remarks>
        Public MustOverride ReadOnly Property Y2ValueName As String

        Public MustOverride ReadOnly Property IsXAxisLogarithmic As Boolean
        Public MustOverride ReadOnly Property IsY1AxisLogarithmic As Boolean
        Public MustOverride ReadOnly Property IsY2AxisLogarithmic As Boolean
        Public MustOverride ReadOnly Property IsPlotScaledSymmetrical As Boolean

        ''' <summary>
        ''' Nothing in this class assigns this field, so the base Y2AxisActive is always False
        ''' unless a subclass overrides it.
        ''' </summary>
        Private _Y2AxisActive As Boolean
        ''' <summary>
        ''' If set to true, the y-axis is drawn on the right. All Y2 values are then drawn to this axis.
        ''' </summary>
        <Obsolete("Please set the respective axis values to LanteTixPlugin_AxisValue.EmptyValueName instead.")>
        Public Overridable ReadOnly Property Y2AxisActive As Boolean
            Get
                Return _Y2AxisActive
            End Get
        End Property

        ''' <summary>
        ''' Name of the ValueName to be used in the X axis, if negative values exist.
        ''' </summary>
        ''' <remarks>Standard implementation = XValueName</remarks>
        Public Overridable ReadOnly Property XValueNameNonNegative As String
            Get
                ' By default the NonNegative names fall back to the normal names, so a preset
                ' without special handling uses the same value in both cases.
                Return XValueName
            End Get
        End Property
        ''' <summary>
        ''' Name of the ValueName to be used in the Y1 axis, if negative values exist.
        ''' </summary>
        ''' <remarks>Standard implementation = Y1ValueName</remarks>
        Public Overridable ReadOnly Property Y1ValueNameNonNegative As String
            Get
                Return Y1ValueName
            End Get
        End Property
        ''' <summary>
        ''' Name of the ValueName to be used in the Y2 axis, if negative values exist.
        ''' </summary>
        ''' <remarks>Standard implementation = Y2ValueName</remarks>
        Public Overridable ReadOnly Property Y2ValueNameNonNegative As String
            Get
                Return Y2ValueName
            End Get
        End Property

        ''' <summary>
        ''' Only these eight entries are reported. Y2AxisActive and the NonNegative names are left
        ''' out, and IsPlotScaledSymmetrical appears under the label about X and Y1 being scaled
        ''' equally.
        ''' </summary>
        Public Overrides Function GetAdditionalInformation() As Dictionary(Of String, String)
            Return New Dictionary(Of String, String) From {
                {"Internal Name", Me.Name},
                {"X axis value name", Me.XValueName},
                {"Y1 axis value name", Me.Y1ValueName},
                {"Y2 axis value name", Me.Y2ValueName},
                {"Is X axis logarithmic", If(Me.IsXAxisLogarithmic, "Yes", "No")},
                {"Is Y1 axis logarithmic", If(Me.IsY1AxisLogarithmic, "Yes", "No")},
                {"Is Y2 axis logarithmic", If(Me.IsY2AxisLogarithmic, "Yes", "No")},
                {"Is the X and Y1 axis scaled equally", If(Me.IsPlotScaledSymmetrical, "Yes", "No")}
            }
        End Function

    End Class

End Namespace
