Namespace Wizard.WizardOptionResults
''' <summary>
''' Option result for an option with sub-items. Values is typed as OptionResultBase, so it can hold
''' further SubOptionOptionResult instances.
''' </summary>
Public Class SubOptionOptionResult
    Inherits OptionResultBase

    ''' <summary>
    ''' Gets the name/title of the selected sub-item in this option result.
    ''' </summary>
    Public Property SelectedSubItem As String = ""

    ''' <summary>
    ''' Contains the list of option results defined in the option.
    ''' </summary>
    Public Property Values As New List(Of OptionResultBase)


End Class
End Namespace
