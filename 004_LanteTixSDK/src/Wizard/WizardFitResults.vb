Imports LanteTix_SDK.Common

Namespace Wizard
''' <summary>
''' Fit outcome handed to the wizard. None of the lists is created here, so each is Nothing until
''' set. Errors are percent of the value, e.g. value 200 with error 5 means 10.
''' </summary>
Public Class WizardFitResults

    ''' <summary>
    ''' Circuit string the fit was run with.
    ''' </summary>
    Public Property UsedCircuit As String

    ''' <summary>
    ''' Gets or sets all elements contained in the current circuit.
    ''' </summary>
    Public Property ElementList As List(Of String)

    ''' <summary>
    ''' Gets or sets all parameter names and strings contained in the fitted circuit.
    ''' </summary>
    Public Property ParameterNames As List(Of String)

    ''' <summary>
    ''' Gets or sets the values of the parameters of the fitted circuit.
    ''' </summary>
    Public Property ParameterValues As List(Of Double)

    ''' <summary>
    ''' Gets or sets the standard errors of the parameters of the fitted circuit. Values are to be provided in percent relative to the corresponding ParameterValues.
    ''' </summary>
    Public Property ParameterErrors As List(Of Double)

End Class
End Namespace
