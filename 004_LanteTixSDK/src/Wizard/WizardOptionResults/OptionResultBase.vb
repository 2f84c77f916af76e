Namespace Wizard.WizardOptionResults
''' <summary>
''' Base class for all Option results of a wizard. A wizard will return a list of option results
''' with names corresponding to the names of the options presented to the user,
''' the values contained here can then be used to continue to work with the resulting plot.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class OptionResultBase

    ''' <summary>
    ''' Name of the option result
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name As String

    ''' <summary>
    ''' Only subclasses can be instanciated
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub New()
    End Sub

    ''' <summary>
    ''' Returns this result as a numeric option result if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToNumericOptionResult() As NumericOptionResult
        ' Results are matched to options by Name, not by their place in the list. DirectCast
        ' throws InvalidCastException when the result is of another type, so find the result by
        ' Name and know its type before converting.
        Return DirectCast(Me, NumericOptionResult)
    End Function

    ''' <summary>
    ''' Returns this result as a text option result if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToTextOptionResult() As TextOptionResult
        Return DirectCast(Me, TextOptionResult)
    End Function

    ''' <summary>
    ''' Returns this result as a check box if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToCheckboxOptionResult() As CheckboxOptionResult
        Return DirectCast(Me, CheckboxOptionResult)
    End Function

    ''' <summary>
    ''' Returns this option as a multiple choice option result if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToMultipleChoiceOptionResult() As MultipleChoiceOptionResult
        Return DirectCast(Me, MultipleChoiceOptionResult)
    End Function

    ''' <summary>
    ''' returns this result as a position select option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToPositionSelectOptionResult() As PositionSelectOptionResult
        Return DirectCast(Me, PositionSelectOptionResult)
    End Function

    ''' <summary>
    ''' Returns this option as a suboption option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToSubOptionOptionResult() As SubOptionOptionResult
        Return DirectCast(Me, SubOptionOptionResult)
    End Function


End Class
End Namespace
