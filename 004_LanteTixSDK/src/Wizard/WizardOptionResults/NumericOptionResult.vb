Namespace Wizard.WizardOptionResults
''' <summary>
''' This holds the number the user entered for a NumericOption. Name matches the Name of that
''' option.
''' </summary>
Public Class NumericOptionResult
    Inherits OptionResultBase

    ''' <summary>
    ''' Value selected by the user
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Value As Double

End Class
End Namespace
