Namespace PremadePlugins.ImpedanceFileFormats.Biologic
''' <summary>
''' Determines how multiple spectra within a MPR file are imported.
''' </summary>
Public Enum MPRSplitMode
    ''' <summary>
    ''' The MPR file is to be interpreted.
    ''' </summary>
    Legacy

    ''' <summary>
    ''' Each spectrum is imported as an individual dataset.
    ''' </summary>
    Multi

    ''' <summary>
    ''' Custom import based on times/measurements should be performed.
    ''' </summary>
    Custom

    ''' <summary>
    ''' Only metadata should be extracted.
    ''' </summary>
    NoPoints

    ''' <summary>
    ''' The user is asked whether the MPR file should be interpreted or imported as individual datasets.
    ''' </summary>
    UseLanteTix

    ''' <summary>
    ''' Spectra are split on the first cycle tag present (469, 24, 131).
    ''' </summary>
    Auto
End Enum
End Namespace
