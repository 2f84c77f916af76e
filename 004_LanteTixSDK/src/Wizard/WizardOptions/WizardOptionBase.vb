Imports LanteTix_SDK.Interfaces

Namespace Wizard.WizardOptions
''' <summary>
''' Base class for Wizard options. These options can be used to access user input
''' Properties of this class allow specialized access to classes inheriting from it,
''' such a specialized classes do not have to be cast first but error checking is increased.
''' </summary>
''' <remarks></remarks>
Public MustInherit Class WizardOptionBase
    Implements IOrdered

    ''' <summary>
    ''' Name of the option
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Name As String

    ''' <summary>
    ''' Caption of the option
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Caption As String
    ''' <summary>
    ''' Determines the position of this option in relation to others
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DisplayIndex As Integer
    ''' <summary>
    ''' Contains a tooltip that is shown if the user clicks on an information
    ''' icon next to the respective option
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Tooltip As String
    ''' <summary>
    ''' Preferred dimensions of the control used to display this option
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Dimensions As Drawing.Size

    ''' <summary>
    ''' No public constructors for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Title"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Title As String, DisplayIndex As Integer)
        ' Caption takes the Title argument. Tooltip is not set here and stays Nothing until it is
        ' assigned.
        Me.Name = Name
        Me.Caption = Title
        Me.DisplayIndex = DisplayIndex
        ' -1 by -1 marks that no preferred size is given. Most subclasses replace it in their
        ' constructors, but CheckboxOption and the auto-sizing LabelOption keep it.
        Dimensions = New Drawing.Size(-1, -1)
    End Sub

    ''' <summary>
    ''' Sorting index
    ''' </summary>
    ''' <returns></returns>
    Public ReadOnly Property SortIndex As Integer Implements IOrdered.SortIndex
        Get
            ' Sorting uses DisplayIndex only, so two options with equal indices have no defined
            ' order between them.
            Return DisplayIndex
        End Get
    End Property

    ''' <summary>
    ''' Returns this option as a numeric option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToNumericOption() As NumericOption
        ' DirectCast throws InvalidCastException when this option is of another type and never
        ' returns Nothing. Check the type first if you are unsure.
        Return DirectCast(Me, NumericOption)
    End Function

    ''' <summary>
    ''' Returns this option as a text option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToTextOption() As TextOption
        Return DirectCast(Me, TextOption)
    End Function

    ''' <summary>
    ''' Returns this option as a check box if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToCheckboxOption() As CheckboxOption
        Return DirectCast(Me, CheckboxOption)
    End Function

    ''' <summary>
    ''' Returns this option as a multiple choice option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToMultipleChoiceOption() As MultipleChoiceOption
        Return DirectCast(Me, MultipleChoiceOption)
    End Function

    ''' <summary>
    ''' Returns this option as a position select option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToPositionSelectOption() As PositionSelectOption
        Return DirectCast(Me, PositionSelectOption)
    End Function

    ''' <summary>
    ''' Returns this option as a suboption option if applicable
    ''' </summary>
    ''' <returns></returns>
    Public Function ToSubOptionOption() As SubOptionOption
        Return DirectCast(Me, SubOptionOption)
    End Function

End Class
End Namespace
