Namespace Common
''' <summary>
''' Selects which data is exported. All covers both Active and Inactive. All is 0, so it is the
''' default value.
''' </summary>
Public Enum EISDataPart As Integer

    ''' <summary>
    ''' All data (active and inactive) is exported.
    ''' </summary>
    All

    ''' <summary>
    ''' Only active data is exported.
    ''' </summary>
    Active

    ''' <summary>
    ''' Only inactive data is exported.
    ''' </summary>
    Inactive

End Enum
End Namespace
