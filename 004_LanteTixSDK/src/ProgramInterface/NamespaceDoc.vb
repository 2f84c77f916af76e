Imports LanteTix_SDK.Plugins

Namespace ProgramInterface
''' <summary>
''' This namespace is used to access the program interface supports to deal with the program directly.
''' </summary>
''' <remarks>
''' <para>
''' To execute code at program start define a class and implement <see cref="IStartUp"/>, which has to be exported as <see cref="IStartUp"/>. The <see cref="IStartUp.Execute(ILanteTixProgramInterface)"/> method is called
''' if the initialization is completed automatically.
''' </para>
''' </remarks>
Public Class NamespaceDoc
End Class
End Namespace
