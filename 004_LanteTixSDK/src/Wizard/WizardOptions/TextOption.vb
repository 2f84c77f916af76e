Namespace Wizard.WizardOptions
''' <summary>
''' Adds a text input option to the wizard. If added to the options of a position in the PositionSelectDialog,
''' the option will be displayed inside the position.
''' </summary>
''' <remarks></remarks>
Public Class TextOption
    Inherits WizardOptionBase

    'Inherited
    'Title: Caption of the Text Box
    'Tooltip: Tooltip to display when user clicks the info symbol

    'Default value
    Public Property DefaultValue As String = ""

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        ' A single-line height of 28 is also used by NumericOption. DefaultValue stays empty.
        MyBase.New(Name, Caption, DisplayIndex)
        Dimensions = New Drawing.Size(300, 28)
    End Sub

    ''' <summary>
    ''' Public constructor for this class
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption"></param>
    ''' <param name="DisplayIndex"></param>
    ''' <param name="DefaultValue"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer, DefaultValue As String, Width As Integer)
        MyBase.New(Name, Caption, DisplayIndex)
        ' Only the width comes from the caller, and the height stays 28.
        Dimensions = New Drawing.Size(Width, 28)
        Me.DefaultValue = DefaultValue
    End Sub

End Class
End Namespace
