' Provides two Arrhenius evaluators, one for kelvin and one for Celsius input, both modelling y =
' A * Exp(-EA / (R * T)) with R written as 8.3144621. Start values come from the linearized form
' ln y = ln A - EA / (R * T): a straight-line regression of ln y against 1/T gives EA from the
' slope and A from the intercept. GetFurtherEvaluations restates the fitted EA as an eV figure.
' The Celsius class adds 273.15 to X through PreTransformXValue; its XYFunction and
' GetInitialValues use X as given.
Imports LanteTix_SDK
Imports LanteTix_SDK.Plugins
Imports System.Math
Imports quasaNia.telnoVan

''' <summary>
''' Celsius variant; identical to ArrheniusSimpleKelvin except for the X pre-transform and the
''' description.
''' </summary>
Public Class ArrheniusSimpleCelsius
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Temperature behaviour"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A * Exp(-EA /(R * (x+273.15)))"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Arrhenius (Celsius)"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to an Arrhenius behavior. X should be T [°C], Y should be e.g. conductivity. DO NOT recalculate the values to 1/T and ln(y)!"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 4
        End Get
    End Property


#End Region


    ''' <summary>
    ''' Describes the same +273.15 shift that PreTransformXValue applies.
    ''' </summary>
    Public Overrides ReadOnly Property PreTransformXDescription As String
        Get
            Return "{VALUE}+273.15"
        End Get
    End Property

    Public Overrides Function PreTransformXValue(XInput As Double) As Double
        Return XInput + 273.15
    End Function

#Region "Evaluation Functions"

    ''' <summary>
    ''' No 273.15 is added here: the expression is the kelvin one, and the shift to kelvin is
    ''' carried by PreTransformXValue.
    ''' </summary>
    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim EA = Parameters(0)
        Dim A = Parameters(1)
        Return A * Exp(-EA / (8.3144621 * X))
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        ' EA is divided by 6.022E+23 and then by 1.602E-19; e.g. EA = 50000 gives about 0.518.
        ' ToString formats with the current culture.
        r.Add("E_Activation [eV]", (ResultParameters(0) / 6.022E+23 / 1.602E-19).ToString)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' Log needs Y > 0: zero gives -Infinity and negative values give NaN, both of which pass
        ' into the regression. An X of 0 makes 1/x Infinity.
        Dim lnY = YValues.Select(Function(y) Log(y)).ToArray
        Dim oneForX = XValues.Select(Function(x) 1 / x).ToArray
        Dim reg() As Double = Nothing
        ' Example: a slope of -5000 and an intercept of 10 give EA = 5000 * 8.3144621 = 41572.31
        ' and A = e^10, about 22026.5.
        Fitting.LinearRegression.GetRegression({oneForX, lnY}, reg)
        'reg(0) = -EA / R
        '-reg(0) * R = EA
        Dim EA = -reg(0) * 8.3144621
        Dim A = Exp(reg(1)) ' Log(A) = Intercept
        Return New Double() {EA, A}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"E_Activation", "Pre-exp. Fac."})
    End Function

#End Region

End Class

''' <summary>
''' Same model and start-value scheme as the Celsius class, with X taken directly as kelvin.
''' </summary>
Public Class ArrheniusSimpleKelvin
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Temperature behaviour"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A * Exp(-EA /(R * x))"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Arrhenius (Kelvin)"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to an Arrhenius behavior. X should be T [K], Y should be e.g. conductivity. DO NOT recalculate the values to 1/T and ln(y)!"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 0
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim EA = Parameters(0)
        Dim A = Parameters(1)
        Return A * Exp(-EA / (8.3144621 * X))
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        ' Same eV conversion as in ArrheniusSimpleCelsius.
        r.Add("E_Activation [eV]", (ResultParameters(0) / 6.022E+23 / 1.602E-19).ToString)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Dim lnY = YValues.Select(Function(y) Log(y)).ToArray
        ' With X in kelvin, 1/x is the inverse temperature; e.g. 300 K and 400 K give about
        ' 0.003333 and 0.0025.
        Dim oneForX = XValues.Select(Function(x) 1 / x).ToArray
        Dim reg() As Double = Nothing
        Fitting.LinearRegression.GetRegression({oneForX, lnY}, reg)
        'reg(0) = -EA / R
        '-reg(0) * R = EA
        Dim EA = -reg(0) * 8.3144621
        Dim A = Exp(reg(1)) ' Log(A) = Intercept
        Return New Double() {EA, A}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"E_Activation", "Pre-exp. Fac."})
    End Function

#End Region

End Class
