' Holds graph image export options as mutable properties with defaults; the class has no logic of
' its own.
Namespace UserInterface.Forms.GraphImageExport
    Public Class ExportSettings
        Public Property ImageWidth As Integer = 800
        Public Property ImageHeight As Integer = 600
        Public Property ScaleInnerArea As Boolean = False
        Public Property ShowLegend As Boolean = False
        Public Property ScaleGraphElements As Boolean = False
        Public Property OnlyScaleUp As Boolean = False
        ''' <summary>
        ''' DoFixedScale is off by default, and FixedScale starts at 1.0.
        ''' </summary>
        Public Property DoFixedScale As Boolean = False
        Public Property FixedScale As Double = 1.0
        Public Property WhiteBackground As Boolean = False
        ''' <summary>
        ''' Each of the four override channels defaults to 255, which in RGBA is opaque white.
        ''' </summary>
        Public Property OverrideBackR As Byte = 255
        Public Property OverrideBackG As Byte = 255
        Public Property OverrideBackB As Byte = 255
        Public Property OverrideBackA As Byte = 255
        Public Property ForceLegendOpen As Boolean = False
        ''' <summary>
        ''' Each title override pairs a flag with a string, and the strings start as Nothing.
        ''' </summary>
        Public Property DoOverrideXTitle As Boolean = False
        Public Property OverXTitle As String = Nothing
        Public Property DoOverrideY1Title As Boolean = False
        Public Property OverY1Title As String = Nothing
        Public Property DoOverrideY2Title As Boolean = False
        Public Property OverY2Title As String = Nothing
        Public Property Format As Integer = 1
    End Class
End Namespace
