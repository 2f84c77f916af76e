Namespace Interfaces
''' <summary>
''' Abstract base class of a tool/FitMethod.
''' </summary>
''' <remarks>
''' It is important to implement a standard constructor which creates a tool with default settings. Thereby, this tool can be used automatically e.g. by the automation plugin.
''' </remarks>
Public Interface ITool

    ''' <summary>
    ''' The name of the tool.
    ''' </summary>
    ReadOnly Property Name As String

    ''' <summary>
    ''' The description of the tool, including e.g. the literature.
    ''' </summary>
    ReadOnly Property Description As String

    ''' <summary>
    ''' Creates a dictionary with additional information for this tool.
    ''' </summary>
    ''' <remarks>The additional information can e.g. be displayed in the UI.</remarks>
    ''' <returns>A dictionary with additional information for this tool.</returns>
    Function GetAdditionalInformation() As Dictionary(Of String, String)

End Interface
End Namespace
