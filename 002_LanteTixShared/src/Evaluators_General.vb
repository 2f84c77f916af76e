' Provides nonlinear evaluators for sigmoidal, inverse square-root, square-root and logarithmic
' models. Each XYFunction unpacks named locals from Parameters in the order GetParameterNames
' lists them. Each GetInitialValues builds rough start values from simple features of the data:
' minimum, average, range, and the slope of a straight-line regression from
' Fitting.LinearRegression.GetRegression, whose index 0 is read as the slope. Unlike the
' polynomial evaluators, these start values are guesses, not solutions. None of these classes
' overrides SortIndex, and GetFurtherEvaluations returns an empty dictionary throughout.
Imports LanteTix_SDK
Imports LanteTix_SDK.Plugins
Imports System.Math
Imports quasaNia.telnoVan

''' <summary>
''' Logistic step from y0 to y0 + A, with steepness k and centre near x0; b scales the exponential
''' term.
''' </summary>
Public Class Sigmoidal
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Sigmoidal"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A/(1+b*Exp(-k*(x-x0))) + y0"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Sigmoidal"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits a sigmoidal model to the data"
        End Get
    End Property


#End Region

#Region "Evaluation Functions"

    ''' <summary>
    ''' With b = 1 the value at X = X0 is A/2 + Y0, the midpoint of the step. A large positive K*(X
    ''' - X0) drives the exponential toward 0 and the result toward A + Y0.
    ''' </summary>
    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim A = Parameters(0)
        Dim B = Parameters(1)
        Dim K = Parameters(2)
        Dim X0 = Parameters(3)
        Dim Y0 = Parameters(4)
        Return A / (1 + B * Exp(-K * (X - X0))) + Y0
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    ''' <summary>
    ''' The start step spans the Y range, begins at the minimum Y and is centred at the mean X. k
    ''' takes ±1 from the sign of the regression slope, so falling data get a falling curve.
    ''' Example: Y rising from 2 to 10 gives {8, 1, 1, mean X, 2}, whose midpoint at mean X is 6.
    ''' </summary>
    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Dim X = XValues.Average
        Dim Y = YValues.Min
        Dim reg() As Double = Nothing
        Fitting.LinearRegression.GetRegression({XValues, YValues}, reg)

        Dim K As Double
        If reg(0) >= 0 Then K = 1 Else K = -1

        Dim A = YValues.Max - YValues.Min

        Return New Double() {A, 1, K, X, Y}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"A", "b", "k", "x0", "y0"})
    End Function

#End Region

End Class

''' <summary>
''' Model that decays as 1/Sqrt(x - x0) toward y0 for X above x0.
''' </summary>
Public Class InverseSquareRoot
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Power"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A/Sqrt(x-x0) + y0"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Inverse Square-Root"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits an inverse square-root model to the data"
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim A = Parameters(0)
        Dim X0 = Parameters(1)
        Dim Y0 = Parameters(2)
        ' Double arithmetic does not throw here. For X below X0, Sqrt returns NaN, and at X = X0
        ' the division gives ±Infinity, or NaN if A is 0.
        Return A / Sqrt(X - X0) + Y0
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    ''' <summary>
    ''' x0 and y0 start at the data minima. A is three times the negated slope, so decreasing data
    ''' give a positive A; e.g. a slope of -0.5 gives A = 1.5.
    ''' </summary>
    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Dim X = XValues.Min
        Dim Y = YValues.Min
        Dim reg() As Double = Nothing
        Fitting.LinearRegression.GetRegression({XValues, YValues}, reg)

        Dim A = -reg(0) * 3

        Return New Double() {A, X, Y}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"A", "x0", "y0"})
    End Function

#End Region

End Class

''' <summary>
''' Model growing as Sqrt(x - x0) from y0, defined for X at or above x0.
''' </summary>
Public Class SquareRoot
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Power"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A*Sqrt(x-x0) + y0"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Square-Root"

        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits a square-root model to the data"

        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim A = Parameters(0)
        Dim X0 = Parameters(1)
        Dim Y0 = Parameters(2)

        ' At X = X0 the result is exactly Y0; X below X0 gives NaN from Sqrt.
        Return A * Sqrt(X - X0) + Y0
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    ''' <summary>
    ''' Same start scheme as InverseSquareRoot but with A = 3 * slope, so rising data give a
    ''' positive A; e.g. a slope of 2 gives A = 6, with x0 = min X and y0 = min Y.
    ''' </summary>
    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Dim X = XValues.Min
        Dim Y = YValues.Min
        Dim reg() As Double = Nothing
        Fitting.LinearRegression.GetRegression({XValues, YValues}, reg)

        Dim A = reg(0) * 3

        Return New Double() {A, X, Y}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"A", "x0", "y0"})
    End Function

#End Region

End Class


''' <summary>
''' Logarithmic model whose argument x - x0 must stay positive.
''' </summary>
Public Class Logarithm
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Exponential"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A*Ln(x-x0) + y0"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Logarithm"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits a logarithm based model to the data"
        End Get
    End Property


#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim A = Parameters(0)
        Dim X0 = Parameters(1)
        Dim Y0 = Parameters(2)

        ' Log is System.Math.Log, the natural logarithm. An argument of 0 gives -Infinity and a
        ' negative argument gives NaN.
        Return A * Log(X - X0) + Y0
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' x0 is placed one X-range below the smallest X, so X - x0 is at least the range for every
        ' point. For example, X from 10 to 20 gives x0 = 0 and arguments 10 to 20. If all X are
        ' equal the range is 0, x0 equals that X, and Log returns -Infinity.
        Dim X = XValues.Min - (XValues.Max - XValues.Min)
        Dim Y = YValues.Average
        Dim reg() As Double = Nothing
        Fitting.LinearRegression.GetRegression({XValues, YValues}, reg)
        Dim A As Double
        ' Only the sign of the slope is used, so A starts at +1 for rising data and -1 for falling
        ' data, with y0 at mean Y.
        If reg(0) >= 0 Then A = 1 Else A = -1
        Return New Double() {A, X, Y}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"A", "x0", "y0"})
    End Function

#End Region

End Class
