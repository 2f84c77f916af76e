Namespace ProgramInterface.Plotting
''' <summary>
''' Includes different styles for lines.
''' </summary>
Public Enum LineStyle As Integer

    ''' <summary>
    ''' Solid line.
    ''' </summary>
    Solid

    ''' <summary>
    ''' Dotted line.
    ''' </summary>
    Dotted

    ''' <summary>
    ''' Line made of strokes.
    ''' </summary>
    Strokes

    ''' <summary>
    ''' Line made of dots and strokes.
    ''' </summary>
    DotsAndStrokes

End Enum
End Namespace
