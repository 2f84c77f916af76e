Namespace Wizard
''' <summary>
''' Result of a FurtherEvaluation method. NewSecondaryParameters is keyed by the circuit-string
''' parameter, so each parameter can be replaced only once.
''' </summary>
Public Class FurtherEvaluationResult

    ''' <summary>
    ''' Custom items that can be defined by a FurtherEvaluation method and displayed in <see cref="ILanteTixWizard"/>.
    ''' </summary>
    Public Property OutputItems As New Dictionary(Of String, String)

    ''' <summary>
    ''' Gets or sets new secondary parameters.
    ''' Key is the parameter in the circuit string which should be replaced.
    ''' Value is a tuple, consisting of the name and the value of the parameter.
    ''' </summary>
    Public Property NewSecondaryParameters As New Dictionary(Of String, Tuple(Of String, Double))

End Class
End Namespace
