Namespace Wizard.WizardOptions
''' <summary>
''' Allows insertion of a label with extended text to the wizard
''' </summary>
''' <remarks></remarks>
Public Class LabelOption
    Inherits WizardOptionBase

    'Inherited
    'Name: Title of the option (not visible to the user)
    'Caption: Label that is displayed to the user

    ''' <summary>
    ''' If TRUE, the control is scaled to display the whole text
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property DoAutoSize As Boolean
    ''' <summary>
    ''' Specifies the margin of the label if DoAutoSize is FALSE.
    ''' Text is truncated to fit in the box with these margins,
    ''' no scrolling is enabled
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Margin As Windows.Forms.Padding

    ''' <summary>
    ''' Public constructor for this class, creates an instance that automatically scales vertically 
    ''' to display the whole text that is passed as the caption
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption">Text to be displayed by this control, parameters in this string cannot
    ''' be understood but will be removed</param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer)
        ' Dimensions keeps -1 by -1 from the base and Margin keeps its default. With DoAutoSize
        ' set, the text alone decides the height.
        MyBase.New(Name, Caption, DisplayIndex)
        DoAutoSize = True
    End Sub

    ''' <summary>
    ''' Public constructor for this class, creates an instance that can be contained in a panel
    ''' with given dimensions and margins. This display control does not support scrolling,
    ''' it truncates text that cannot be displayed with the given settings
    ''' </summary>
    ''' <param name="Name"></param>
    ''' <param name="Caption">Text to be displayed by this control, parameters in this string cannot
    ''' be understood but will be removed</param>
    ''' <param name="DisplayIndex"></param>
    Public Sub New(Name As String, Caption As String, DisplayIndex As Integer, Dimensions As Drawing.Size,
                   Margin As Windows.Forms.Padding)
        ' Without auto size, Dimensions and Margin fix the box. Text that does not fit is cut off,
        ' because the label does not scroll.
        MyBase.New(Name, Caption, DisplayIndex)
        Me.Dimensions = Dimensions
        Me.Margin = Margin
        DoAutoSize = False
    End Sub

End Class
End Namespace
