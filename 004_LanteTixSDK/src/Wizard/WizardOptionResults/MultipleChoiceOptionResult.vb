Namespace Wizard.WizardOptionResults
''' <summary>
''' This holds the answer the user chose for a MultipleChoiceOption. Name matches the Name of that
''' option.
''' </summary>
Public Class MultipleChoiceOptionResult
    Inherits OptionResultBase

    ''' <summary>
    ''' Value selected by the user
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Value As String

End Class
End Namespace
