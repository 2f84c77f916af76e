Namespace telnoVan.Impedance.DRTv2
''' <summary>
''' Settings how to handle regularization processes
''' </summary>
Public Enum PolarizationRemovalMode
    ''' <summary>
    ''' Leave polarization completely to the deconvolution
    ''' </summary>
    DoNothing

    ''' <summary>
    ''' Subtract only the experimental value
    ''' </summary>
    Subtract

    ''' <summary>
    ''' Subtract the experimental value and trim the DRT to zero as expected at lowest frequencies
    ''' </summary>
    SubtractAndTrim

End Enum
End Namespace
