Namespace Wizard.WizardOptions
''' <summary>
''' Adds a binary checkbox option to the wizard. The result will always be either TRUE or FALSE
''' </summary>
''' <remarks></remarks>
Public Class CheckboxOption
    Inherits WizardOptionBase

    'Inherited
    'Title: Caption of the Checkbox
    'Tooltip: Tooltip to display when user clicks the info symbol

    ''' <summary>
    ''' Default value of the checkbox
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultValue As Boolean

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        ' No Dimensions are set here, so the checkbox keeps -1 by -1 from the base. The default
        ' value is false.
        MyBase.New(Name, Caption, DisplayIndex)
        Me.DefaultValue = False
    End Sub

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    ''' <param name="DefaultValue"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer, DefaultValue As Boolean)
        ' This overload differs from the first one only in taking the initial state of the
        ' checkbox.
        MyBase.New(Name, Caption, DisplayIndex)
        Me.DefaultValue = DefaultValue
    End Sub

End Class
End Namespace
