Namespace Wizard.WizardOptions
''' <summary>
''' Contains classes and definitions relevant to the definition of wizard options
''' </summary>
Public Class NamespaceDoc

End Class
End Namespace
