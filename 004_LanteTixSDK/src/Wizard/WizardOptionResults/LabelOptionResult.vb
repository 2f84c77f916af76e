Namespace Wizard.WizardOptionResults
''' <summary>
''' Provided for completeness; a label will not return any information
''' </summary>
''' <remarks></remarks>
Public Class LabelOptionResult
    Inherits OptionResultBase

End Class
End Namespace
