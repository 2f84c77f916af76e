Namespace ProgramInterface.Plotting
''' <summary>
''' Includes different styles for markers.
''' </summary>
Public Enum MarkerStyle As Integer

    ''' <summary>
    ''' Circle marker.
    ''' </summary>
    Circle

    ''' <summary>
    ''' Rectangle marker.
    ''' </summary>
    Rectangle

    ''' <summary>
    ''' Cross marker
    ''' </summary>
    Cross

    ''' <summary>
    ''' Diamond marker
    ''' </summary>
    Diamond

    ''' <summary>
    ''' Circle with dot in the middle.
    ''' </summary>
    DotCircle

    ''' <summary>
    ''' Rectangle with dot in the middle.
    ''' </summary>
    DotRectangle

    ''' <summary>
    ''' Rhombus with dot in the middle.
    ''' </summary>
    DotDiamond

End Enum
End Namespace
