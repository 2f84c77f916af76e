Namespace LanteTixWCFLink
''' <summary>
''' Contains the result of a fit performed by the remote application
''' </summary>
Public Class LanteTixFitResult

    ''' <summary>
    ''' Status of the fit
    ''' </summary>
    ''' <returns></returns>
    Public Property Status As FitStatus
    ''' <summary>
    ''' Fitted parameter values
    ''' </summary>
    ''' <returns></returns>
    Public Property ParameterValues As Double()
    ''' <summary>
    ''' Errors of the fitted parameter values
    ''' </summary>
    ''' <returns></returns>
    Public Property ParameterErrors As Double()
    ''' <summary>
    ''' Error sum of squares
    ''' </summary>
    ''' <returns></returns>
    Public Property ESS As Double
    ''' <summary>
    ''' Coefficient of determination
    ''' </summary>
    ''' <returns></returns>
    Public Property R2 As Double

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    Public Sub New()
        ' None means the remote application has not filled this result yet. Until it does, both
        ' arrays stay Nothing, so check Status before reading them.
        Status = FitStatus.None
        ParameterValues = Nothing
        ParameterErrors = Nothing
        ' NaN rather than zero marks these as not computed, because a zero ESS would read as a
        ' perfect fit. Every comparison with NaN is false.
        ESS = Double.NaN
        R2 = Double.NaN
    End Sub

    ''' <summary>
    ''' Possible states of a fit
    ''' </summary>
    Public Enum FitStatus As Integer
        None = 0
        FitOK = 1
        FitUnknownError = 2
        UnknownWeightMode = 3
        UnknownTransferFunction = 4
        InvalidCircuit = 5
        InvalidData = 6
        FitException = 7
        FitUnsuccessful = 8
    End Enum

End Class
End Namespace
