Namespace Wizard.WizardOptionResults
''' <summary>
''' Option result holding locations picked in relative coordinates. MinX to MaxX and MinY to MaxY
''' map the relative range 0 to 1 onto absolute values.
''' </summary>
Public Class PositionSelectOptionResult
    Inherits OptionResultBase

    ''' <summary>
    ''' Contains a collection of selected locations for this option.
    ''' </summary>
    Public Property Values As New List(Of RelSelectedLocation)


    ''' <summary>
    ''' Gets or sets the absolute X value that corresponds to the relative X position 0.
    ''' </summary>
    Public Property MinX As Double
    ''' <summary>
    ''' Gets or sets the absolute Y value that corresponds to the relative Y position 0.
    ''' </summary>
    Public Property MinY As Double

    ''' <summary>
    ''' Gets or sets the absolute X value that corresponds to the relative X position 1.
    ''' </summary>
    Public Property MaxX As Double
    ''' <summary>
    ''' Gets or sets the absolute Y value that corresponds to the relative Y position 1.
    ''' </summary>
    Public Property MaxY As Double


    ''' <summary>
    ''' A location stored relative to the owning result's range. It holds no range itself, so the
    ''' owning result must be passed in to convert it.
    ''' </summary>
    Public Structure RelSelectedLocation

        Public Sub New(X As Double, Y As Double)
            Me.X = X
            Me.Y = Y
        End Sub

        Public Property X As Double
        Public Property Y As Double

        ''' <summary>
        ''' Returns the absolute positions based on the offset an the scaling factor of this option.
        ''' </summary>
        ''' <returns>Absolute x/y position</returns>
        Public Function GetAbsolutePosition(OptionResult As PositionSelectOptionResult) As Tuple(Of Double, Double)
            ' Linear mapping, e.g. MinX 10, MaxX 20 and X 0.25 give 12.5. Values outside 0 to 1
            ' extrapolate, and Max below Min inverts the axis.
            Dim absoluteX = OptionResult.MinX + Me.X * (OptionResult.MaxX - OptionResult.MinX)
            Dim absoluteY = OptionResult.MinY + Me.Y * (OptionResult.MaxY - OptionResult.MinY)
            Return Tuple.Create(absoluteX, absoluteY)
        End Function

    End Structure
End Class
End Namespace
