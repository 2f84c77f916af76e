Imports LanteTix_SDK.Common

Namespace Wizard
''' <summary>
''' Wizard outcome applied to the fit. Lists start empty and strings start empty rather than
''' Nothing. The frequency limits default to negative and positive infinity, so no frequency is
''' excluded unless they are set.
''' </summary>
Public Class WizardResult

    ''' <summary>
    ''' Creates a new instance of WizardResult. 
    ''' </summary>
    Public Sub New()

        ' These repeat the property initializers. Auto-fit therefore stays off and default limits
        ' stay on unless a caller changes them after construction.
        Me.UseAutoFit = False
        Me.UseDefaultLimitsForAutofit = True

    End Sub


    ''' <summary>
    ''' Gets or sets the circuit definition for this wizard result.
    ''' </summary>
    Public Property Circuit As String = String.Empty

    ''' <summary>
    ''' Gets or sets the parameter values.
    ''' </summary>
    Public Property ParameterValues As New List(Of Double)

    ''' <summary>
    ''' Gets or sets the lower limits of the parameters of the fitted circuit.
    ''' </summary>
    Public Property ParameterLowerLimits As New List(Of Double)

    ''' <summary>
    ''' Gets or sets the upper limits of the parameters of the fitted circuit.
    ''' </summary>
    Public Property ParameterUpperLimits As New List(Of Double)

    ''' <summary>
    ''' Gets or sets a value indicating whether the fit shall be configured to start an auto-fit on default, or not. If True LanteTix will start an 
    ''' auto-fit directly after selection.
    ''' </summary>
    Public Property UseAutoFit As Boolean = False

    ''' <summary>
    ''' Gets or sets a value that defines, whether or not to use the default limits in case of auto-fitting.
    ''' </summary>
    Public Property UseDefaultLimitsForAutofit As Boolean = True

    ''' <summary>
    ''' Gets or sets the transfer function.
    ''' </summary>
    Public Property TransferFunction As String = String.Empty

    ''' <summary>
    ''' Gets or sets the weight mode.
    ''' </summary>
    Public Property WeightMode As String = String.Empty


    ''' <summary>
    ''' Gets or sets additional infos defined by the evaluation as key-value pairs.
    ''' Key is displayed in the additional result info field at the result page, value is the value displayed in column Info.
    ''' If multiple infos are to be displayed the value is split based on newline . If a Metadata field corresponding to Key
    ''' exists in the database table Metadata field in the result page is filled with the value.
    ''' </summary>
    Public Property AdditionalInfos As New Dictionary(Of String, String)

    ''' <summary>
    ''' Gets or sets the lower frequency limit.
    ''' </summary>
    Public Property LowerFrequencyLimit As Double = Double.NegativeInfinity

    ''' <summary>
    ''' Gets or sets the upper frequency limit.
    ''' </summary>
    Public Property UpperFrequencyLimit As Double = Double.PositiveInfinity

    ''' <summary>
    ''' Gets or sets new parameter names.
    ''' </summary>
    Public Property NewParameterNames As New List(Of String)

    ''' <summary>
    ''' Gets or sets a value indicating whether any running fit must be aborted.
    ''' </summary>
    Public Property AbortFit As Boolean = False

End Class
End Namespace
