Namespace Wizard.WizardOptions
''' <summary>
''' Adds a combobox or checkbox list to the wizard. Depending on the size of the specified text and
''' the space allocated to the control, the type of control that is used may vary. The result value is always
''' one of the possible answers specified by the contructor. If this option was added to the options of a position
''' in the position select dialog, it will be displayed within the position.
''' </summary>
''' <remarks></remarks>
Public Class MultipleChoiceOption
    Inherits WizardOptionBase

    'Inherited
    'Name: Unique name of the option (Hidden to the user)
    'Title: Caption of the Select Box
    'Tooltip: Tooltip to display when user clicks the info symbol


    ''' <summary>
    ''' Contains all values from which the user can select one
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property PossibleAnswers As New List(Of String)
    ''' <summary>
    ''' Default value. Has to be contained in the possible answers
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultValue As String = ""

    ''' <summary>
    ''' Constructor of the class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        ' PossibleAnswers and DefaultValue both start empty. Fill both before use, and make sure
        ' DefaultValue is one of the answers.
        MyBase.New(Name, Caption, DisplayIndex)
        Dimensions = New Drawing.Size(200, 100)

    End Sub

    ''' <summary>
    ''' Public constructor 
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    ''' <param name="Values"></param>
    ''' <param name="DefaultValue">The default value has to be one of the possible values</param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer, Values() As String,
                   DefaultValue As String, Dimensions As Drawing.Size)
        MyBase.New(Name, Caption, DisplayIndex)
        Me.DefaultValue = DefaultValue
        ' AddRange throws ArgumentNullException when Values is Nothing. Nothing here checks that
        ' DefaultValue is among Values, so the caller must keep that rule.
        Me.PossibleAnswers.AddRange(Values)
        Me.Dimensions = Dimensions
    End Sub

End Class
End Namespace
