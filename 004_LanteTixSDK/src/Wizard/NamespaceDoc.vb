Namespace Wizard
''' <summary>
''' Contains classes and definitions relevant to the development of wizards
''' </summary>
Public Class NamespaceDoc

End Class
End Namespace
