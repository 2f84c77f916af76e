Namespace Wizard.WizardOptionResults
''' <summary>
''' This holds the state chosen for a CheckboxOption. Name matches the Name of that option.
''' </summary>
Public Class CheckboxOptionResult
    Inherits OptionResultBase

    ''' <summary>
    ''' Value that was selected by the user
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Value As Boolean

End Class
End Namespace
