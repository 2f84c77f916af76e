Namespace Common.FileFormat
''' <summary>
''' Defines how a file holding several spectra is split into single spectra. Automatic is 0 and
''' therefore the default, and it returns an error when no split can be determined. Members are
''' numbered in declaration order, so add new ones at the end.
''' </summary>
Public Enum SplitMode As Integer

    ''' <summary>
    ''' LanteTix will try to determine the split mode automatically based on the available data. If it cannot determine it, it will return an error.
    ''' If LanteTix finds a differentiator in the data identifying the actual spectra, the spectrum will be split by number of points.
    ''' If LanteTix finds a differentiator in the data identifying the header, it will split by this value.
    ''' If LanteTix finds no differentiator, it will compare the values automatically to identify the prospective lines of headers.
    ''' </summary>
    Automatic

    ''' <summary>
    ''' LanteTix will split the file based on the number of points of the spectrum. If the file shall be exported with more than one spectrum in by this value 
    ''' a differentiator line has to be defined. It can also be defined that this line is at the begin or the end of the block.
    ''' </summary>
    NumberOfPoints

    ''' <summary>
    ''' LanteTix will split the file based on the values in the defined split column. If the file shall be exported with more than one spectrum the 
    ''' splitting value shall not be a part of the measured values. It can also be defined, that this line is at the begin or the end of the block.
    ''' </summary>
    BySplitValues

End Enum
End Namespace
