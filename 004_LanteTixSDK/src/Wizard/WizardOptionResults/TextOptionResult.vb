Namespace Wizard.WizardOptionResults
''' <summary>
''' Option result for option type <see cref="WizardOptionType.Text"/>.
''' </summary>
Public Class TextOptionResult
    Inherits OptionResultBase

    ''' <summary>
    ''' Gets or sets the entered value.
    ''' </summary>
    Public Property Value As String = ""


End Class
End Namespace
