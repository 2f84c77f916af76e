Namespace LanteTixWCFLink.KramersKronig
''' <summary>
''' Class for containing the results of a Kramers-Kronig transform
''' </summary>
Public Class KramersKronigResult
    ''' <summary>
    ''' The transformed data
    ''' </summary>
    ''' <returns></returns>
    Public Property ResultData As New Common.EISDatapointCollection
    ''' <summary>
    ''' Indicates the goodness of fit
    ''' </summary>
    ''' <returns></returns>
    Public Property Result As KramersKronigResultType
    ''' <summary>
    ''' The intercept of the fit with the real axis, which can be interpreted as the ohmic resistance,
    ''' provided that no constant phase elements were necessary for the fit
    ''' </summary>
    ''' <returns></returns>
    Public Property Resistance As Double
    ''' <summary>
    ''' If inductivity fitting was activated, this value contains the parallel inductor that can represent
    ''' the high frequency behaviour of the system
    ''' </summary>
    ''' <returns></returns>
    Public Property Inductivity As Double
    ''' <summary>
    ''' If capacitance fitting was activated, this value contains the series capacitor that can represent
    ''' a low frequency limit of the system
    ''' </summary>
    ''' <returns></returns>
    Public Property Capacitance As Double
    ''' <summary>
    ''' The constant used when fitting inductivity and capacitance. It can be interpreted as an index
    ''' for the "inductiveness" of the systems
    ''' </summary>
    ''' <returns></returns>
    Public Property Mu As Double

End Class

End Namespace
