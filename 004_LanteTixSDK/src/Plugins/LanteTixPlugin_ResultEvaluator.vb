Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath

Namespace Plugins

    ''' <summary>
    ''' Base class for a plugin that can evaluate the fit data to produce desired result.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class LanteTixPlugin_ResultEvaluator
        Inherits LanteTixOnlyPlugin

        ''' <summary>
        ''' String that can be returned by <see cref="PreTransformXDescription"/> and <see cref="PreTransformYDescription"/> if no transformation is applied to a value.
        ''' </summary>
        Public Const NoTransform As String = "No transformation"

        ''' <summary>
        ''' Placeholder that can be used in <see cref="GetFurtherEvaluations"/>. Will be replaced by the calculated values before the result is exported.
        ''' </summary>
        Public Const ValuePlaceholder As String = "{VALUE}"

        ''' <summary>
        ''' Defines the XY-Function (e.g. function string '1/(X+Y)' to '(1/X)+(1/Y)'). Don't use xi and yi (e.g. use (1/x) instead of (1/x1)) and make sure to use the * operation where appropriate to avoid parser errors.
        ''' </summary>
        ''' <value>The string representation of the function to use. You must return a formula that's shown to the user.</value>
        ''' <returns></returns>
        ''' <remarks>Don't use indices in the expression (e.g. use x instead of x1)</remarks>
        Public MustOverride ReadOnly Property Formula() As String

        ''' <summary>
        ''' Class must override this to provide an implementation for the XYFunction method
        ''' </summary>
        ''' <param name="X">The current X value</param>
        ''' <param name="Parameters">The current parameters (a[])</param>
        ''' <returns></returns>
        ''' <remarks>This method is called very often. Please try to be fast and avoid internal allocations.</remarks>
        Public MustOverride Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double

        ''' <summary>
        ''' Must return the initial values for the parameters (a[]) that are used for the fit.
        ''' </summary>
        ''' <param name="XValues"></param>
        ''' <param name="YValues"></param>
        ''' <returns>The initial values for the fitting process.</returns>
        ''' <remarks>The returned values must match the XYFunction and the parameters passed to GetFurtherEvaluations. The function may return Nothing on error.</remarks>
        Public MustOverride Function GetInitialValues(ByVal XValues() As Double, ByVal YValues() As Double) As Double()

        ''' <summary>
        ''' Optional: Can return an array of boolean array indicating a value is fixed for the initial fit. Allows to fix certain parameters for the initial fit (but has no effect for
        ''' the autofit method). Should return Nothing if all parameters should be free or a boolean array with True=Parameter is fixed, False=Parameter is not fixed. The length of the returned array
        ''' must match the length returned by GetInitialValues().
        ''' </summary>
        ''' <param name="XValues"></param>
        ''' <param name="YValues"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function GetInitialFixedStates(ByVal XValues() As Double, ByVal YValues() As Double) As Boolean()
            Return Nothing
        End Function

        ''' <summary>
        ''' Calculates the difference between calculated y and measured y.
        ''' </summary>
        Public Function FitFunction(ByVal X() As Double, ByVal Y As Double, ByVal Index As Integer, ByVal Parameters() As Double) As Double
            Return XYFunction(X(0), Parameters) - Y
        End Function

        ''' <summary>
        ''' Called before a evaluation is initiated. Allows to perform some initial setup of the evaluator.
        ''' </summary>
        ''' <remarks>The method is not called before each evaluation, but only once before the generic evaluator is used.</remarks>
        Public Overridable Sub StartEvaluator()

        End Sub

        ''' <summary>
        ''' Must be implemented to return a dictionary of additional result values that are determined for the current evaluator. Key = Descriptive name (e.g. 'Charge transfer resistance Rct'),
        ''' Value = value as numeric value, IList, string (shown in the result spectrum but not exported) or Nothing. Values of type double, integer or string are exported. 
        ''' </summary>
        ''' <param name="ResultParameters">Array of calculated parameters. The parameters match the parameters passed during the initial fit (as returned by GetInitialValues).</param>
        ''' <param name="ResultErrors">Array containing the standard error of the parameters. The order of the fields matches ResultParameters.</param>
        ''' <returns>Dictionary containing all additional values. Return Nothing if no additional values can be calculated.</returns>
        Public MustOverride Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As Dictionary(Of String, String)

        ''' <summary>
        ''' Must return a list containing the parameters names used in the returnd dictionary from GetFurtherEvaluations.
        ''' </summary>
        ''' <returns></returns>
        Public MustOverride Function GetParameterNames() As List(Of String)

        ''' <summary>
        ''' Must return the function group to which the function should be added. A value of Nothing indicates the default function group.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        Public MustOverride ReadOnly Property FunctionGroup As String

        ''' <summary>
        ''' Returns additional information about this plugin in a Dictonary of Key/Value pairs.
        ''' </summary>
        ''' <returns></returns>
        Public Overrides Function GetAdditionalInformation() As Dictionary(Of String, String)
            Dim Ret As New Dictionary(Of String, String), FGroup As String = FunctionGroup, Form As String = Formula

            Ret.Add("Internal Name", Name)
            Ret.Add("Function group", FGroup)
            Ret.Add("Formula", Form)

            Return Ret
        End Function

        ''' <summary>
        ''' Gets whether no special preprocessing is requested and the evaluator or wizard wants just the
        ''' average of the datapoints in the spectrum.
        ''' </summary>
        ''' <value></value>
        ''' <returns>Returns true if the evaluator works on statistical values from the spectrum (like average of a range)</returns>
        ''' <remarks>In such a case, the datapoints in the spectrum will be aggregated into a range or single value before the fit is performed.</remarks>
        Public Overridable ReadOnly Property IsDescriptiveStatistic As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Provides a set of descriptive statistics of X and Y datapoints.
        ''' </summary>
        ''' <param name="XValues">X values</param>
        ''' <param name="YValues">Y values</param>
        ''' <returns></returns>
        ''' <remarks>This method is only called if IsDescriptiveStatistic returns True.</remarks>
        Public Overridable Function GetDescriptiveStatistics(ByVal XValues() As Double, ByVal YValues() As Double) As Dictionary(Of String, Object)
            Return Nothing
        End Function

        ''' <summary>
        ''' Allows you to transform the X value before running the fit. For example you may want to reverse the values before running the fit.
        ''' </summary>
        ''' <param name="XInput">The X value as provided by the user/imported from the spectrum.</param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function PreTransformXValue(ByVal XInput As Double) As Double
            Return XInput
        End Function

        ''' <summary>
        ''' Allows defining a description message of the pre transformation if done. Should return NoTransform if no transformation is performed, 
        ''' otherwise a descriptive message. Will be used in the result sheet.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property PreTransformXDescription As String
            Get
                Return NoTransform
            End Get
        End Property

        ''' <summary>
        ''' Allows you to transform a Y value before running the fit. Like allowing to calculate the log of the Y value.
        ''' </summary>
        ''' <param name="YInput">The Y value inputed by the user/from the spectrum.</param>
        ''' <returns></returns>
        ''' <remarks>For example you can transform the values with log10(Y) if you like.</remarks>
        Public Overridable Function PreTransformYValue(ByVal YInput As Double) As Double
            Return YInput
        End Function

        ''' <summary>
        ''' Allows defining a description message of the pre transformation if done. Should return NoTransform if no transformation is performed, 
        ''' otherwise a descriptive message. Will be used in the result sheet.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property PreTransformYDescription As String
            Get
                Return NoTransform
            End Get
        End Property

        ''' <summary>
        ''' Transforms the error of the input value. Is called before the fit is performed.
        ''' </summary>
        ''' <param name="YInput">Absolute Y value.</param>
        ''' <param name="YError">Absolute error of the y value.</param>
        ''' <returns>The error of the input value after the transformation has been applied.</returns>
        ''' <remarks>Allows to calculate the quotient uncertainty for functioN which calculates Result = x/Y, for example, by computing Result_s = X/(Y-Y_s)-X/(Y+Y_s)</remarks>
        Public Overridable Function PreTransformYError(ByVal YInput As Double, ByVal YError As Double) As Double
            Return YError
        End Function

    End Class

End Namespace
