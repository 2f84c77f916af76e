' Gives one entry point to the three premade plot styles; each method forwards to its Premade
' class and returns the new instance that class builds.
Namespace ImpedanceGraphing.GraphStyle

Public Class GraphStyleFactory

    Public Shared Function GetDefaultStyle() As ImpedancePlotStyle
        Return Premade.LanteTixDefaultSeriesStyle.GetStyle
    End Function

    Public Shared Function GetMonochromeStyle() As ImpedancePlotStyle
        Return Premade.MonochromeSeriesStyle.GetStyle
    End Function

    Public Shared Function GetPublicationStyle() As ImpedancePlotStyle
        Return Premade.PublicationStyle.GetStyle
    End Function

End Class

End Namespace
