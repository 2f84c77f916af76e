Imports LanteTix_SDK.Common
Namespace LanteTixWCFLink.KramersKronig
''' <summary>
''' Contains the settings for a Kramers-Kronig transform
''' </summary>
Public Class KramersKronigSettings
    ''' <summary>
    ''' The algorithm used for the transform
    ''' </summary>
    ''' <returns></returns>
    Public Property Algorithm As KKAlgorithmType
    ''' <summary>
    ''' The number of time constants to be used
    ''' </summary>
    ''' <returns></returns>
    Public Property NoTimeConstants As Integer
    ''' <summary>
    ''' Allows or disables inductive behaviour at high frequencies
    ''' </summary>
    ''' <returns></returns>
    Public Property FitInductivity As Boolean
    ''' <summary>
    ''' Allows or disables capacitive behaviour at high frequencies
    ''' </summary>
    ''' <returns></returns>
    Public Property FitCapacitance As Boolean
    ''' <summary>
    ''' If TRUE, real parts of the data are ignored and the impedance data are converted to admittance
    ''' </summary>
    ''' <returns></returns>
    Public Property UseAdmittance As Boolean
End Class
End Namespace
