' Empty class whose only role is to hold the namespace documentation.
Namespace Wizard.WizardOptionResults
Public Class NamespaceDoc

End Class
End Namespace
