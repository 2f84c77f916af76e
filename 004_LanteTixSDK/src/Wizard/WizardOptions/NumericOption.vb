Namespace Wizard.WizardOptions
''' <summary>
''' Adds a numeric input option to the wizard. Depending on how much control space is available, different types of
''' number displays can be created. If this option is added to the options of a position in the PositionSelectDialog,
''' the option will be displayed within the Position.
''' </summary>
''' <remarks></remarks>
Public Class NumericOption
    Inherits WizardOptionBase

    'Inherited
    'Title: Caption of the Text Box
    'Tooltip: Tooltip to display when user clicks the info symbol

    ''' <summary>
    ''' Minimum allowed value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Minimum As Double
    ''' <summary>
    ''' Maximum allowed value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Maximum As Double
    ''' <summary>
    ''' Default value
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DefaultValue As Double

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        ' Minimum, Maximum and DefaultValue all stay 0 here, which leaves a range of only zero
        ' until they are set.
        MyBase.New(Name, Caption, DisplayIndex)
        Dimensions = New Drawing.Size(300, 28)
    End Sub

    ''' <summary>
    ''' Public contructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    ''' <param name="DefaultValue"></param>
    ''' <param name="Minimum"></param>
    ''' <param name="Maximum"></param>
    ''' <remarks></remarks>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer, DefaultValue As Double,
                   Minimum As Double, Maximum As Double, Width As Integer)
        ' The height is fixed at 28, and only the width comes from the caller. Nothing here checks
        ' that Minimum <= DefaultValue <= Maximum, so the caller must keep that order.
        MyBase.New(Name, Caption, DisplayIndex)
        Dimensions = New Drawing.Size(Width, 28)
        Me.Minimum = Minimum
        Me.Maximum = Maximum
        Me.DefaultValue = DefaultValue
    End Sub

End Class
End Namespace
