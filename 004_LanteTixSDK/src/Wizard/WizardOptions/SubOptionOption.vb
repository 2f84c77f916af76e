Namespace Wizard.WizardOptions
''' <summary>
''' Adds a complex option to the wizard. A label (the Caption property) is displayed noninteractively,
''' a text box for each suboption is displayed in which the user can enter things.
''' </summary>
''' <remarks></remarks>
Public Class SubOptionOption
    Inherits WizardOptionBase

    ''' <summary>
    ''' Dictionary that contains suboptions. The text string will be presented to the user, the
    ''' list of wizard option base instances contains the data input points that will allow user's access to 
    ''' the data entry
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property SubOptions As Dictionary(Of String, List(Of WizardOptionBase))

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        MyBase.New(Name, Caption, DisplayIndex)
        Dimensions = New Drawing.Size(300, 200)
        ' The dictionary is created empty, so callers can add to it right away. Its keys are the
        ' texts shown to the user, and a duplicate key throws ArgumentException, so each text can
        ' appear only once.
        SubOptions = New Dictionary(Of String, List(Of WizardOptionBase))
    End Sub

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    ''' <param name="Dimensions"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer, Dimensions As Drawing.Size)
        MyBase.New(Name, Caption, DisplayIndex)
        ' The caller's size replaces the 300 by 200 default of the other overload.
        Me.Dimensions = Dimensions
        SubOptions = New Dictionary(Of String, List(Of WizardOptionBase))
    End Sub

End Class
End Namespace
