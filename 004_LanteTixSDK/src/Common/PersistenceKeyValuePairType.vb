Namespace Common
''' <summary>
''' Tags how a stored value is to be read. Members are numbered 0 to 3 in declaration order, so
''' reordering them changes the meaning of stored values.
''' </summary>
Public Enum PersistenceKeyValuePairType As Integer

    ''' <summary>
    ''' The value is a String
    ''' </summary>
    [String]

    ''' <summary>
    ''' The value is a Double
    ''' </summary>
    [Double]

    ''' <summary>
    ''' The value is an Long
    ''' </summary>
    [Long]

    ''' <summary>
    ''' The value is an image (e.g. Zplot, DRTPlot)
    ''' </summary>
    [Image]

End Enum
End Namespace
