Namespace LanteTixWCFLink.KramersKronig

    ''' <summary>
    ''' Selects which impedance part is computed from which. The two one-sided modes work without
    ''' R/L pairs.
    ''' </summary>
    Public Enum KKAlgorithmType As Integer

        ''' <summary>
        ''' No limitations regarding R/L pairs.
        ''' </summary>
        Complex

        ''' <summary>
        ''' Z_Real is calculated from Z_Imag without any R/L pair.
        ''' </summary>
        ZRealFromZImag

        ''' <summary>
        ''' Z_Imag is calculated-from Z_Real without any R/L pair.
        ''' </summary>
        ZImagFromZReal

    End Enum

    ''' <summary>
    ''' Only OK marks a usable result. Every other member is a failure, and UnknownError covers
    ''' causes outside the other groups.
    ''' </summary>
    Public Enum KramersKronigResultType As Integer

        ''' <summary>
        ''' Transformation/Verification completed successfully.
        ''' </summary>
        OK

        ''' <summary>
        ''' Transformation/Verification failed due to input data error.
        ''' </summary>
        InputDataError

        ''' <summary>
        ''' Transformation/Verification failed due to settings error.
        ''' </summary>
        SettingsError

        ''' <summary>
        ''' Transformation/Verification failed due calculation error.
        ''' </summary>
        CalculationError

        ''' <summary>
        ''' Transformation/Verification failed due to unknown error.
        ''' </summary>
        UnknownError

    End Enum

End Namespace
