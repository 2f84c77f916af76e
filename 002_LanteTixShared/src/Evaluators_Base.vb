' Defines the polynomial fit evaluators, degrees zero through five, each derived from
' LanteTixPlugin_ResultEvaluator. In each class, XYFunction evaluates the model from a Parameters
' array, and GetInitialValues produces a starting parameter array directly by regression.
' GetParameterNames lists the parameters in the same order that XYFunction reads them, so all
' three methods must stay aligned. All classes share the group string "Polynomal fits", and their
' SortIndex values 4 to 9 rise with polynomial degree 0 to 5. None reports further evaluations:
' GetFurtherEvaluations returns an empty dictionary throughout.
Imports LanteTix_SDK
Imports LanteTix_SDK.Plugins
Imports quasaNia.telnoVan

''' <summary>
''' Straight-line model whose starting values are the least-squares line itself rather than a rough
''' guess.
''' </summary>
Public Class LinearFit
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Polynomal fits"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = m * x + b"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "1st order: Linear Fit"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a linear function y=m*x + b"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 5
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    ''' <summary>
    ''' Parameters(0) is the slope and Parameters(1) the intercept, as named in GetParameterNames;
    ''' e.g. {2, 1} at X = 3 gives 2*3 + 1 = 7.
    ''' </summary>
    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Return Parameters(0) * X + Parameters(1)
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    ''' <summary>
    ''' GetRegression takes X and Y as one jagged array and writes its result into r, which starts
    ''' as Nothing. Index 0 of the result is the slope and index 1 the intercept, the same layout
    ''' the other evaluators read from reg, so the array can be returned unchanged as {Slope,
    ''' Intercept}.
    ''' </summary>
    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Dim r() As Double = Nothing
        Fitting.LinearRegression.GetRegression(New Double()() {XValues, YValues}, r)
        Return r
    End Function

    ''' <summary>
    ''' Slope first, then intercept, to line up with the indices XYFunction reads.
    ''' </summary>
    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"Slope", "Intercept"})
    End Function

#End Region

End Class

''' <summary>
''' Third-degree polynomial; the parameter index runs from the x^3 coefficient down to the constant.
''' </summary>
Public Class Cubic
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Polynomal fits"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = a*x^3 + b*x^2 + c*x + d"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "3rd order: Cubic"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a cubic function y= a*x^3 + b*x^2 + c*x + d"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 7
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    ''' <summary>
    ''' With {1, 0, 0, 2} and X = 2 this gives 8 + 2 = 10. VB's ^ operator works on Doubles, so a
    ''' negative X keeps its sign for the odd powers, e.g. (-2)^3 = -8.
    ''' </summary>
    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Return Parameters(0) * X ^ 3 + Parameters(1) * X ^ 2 + Parameters(2) * X + Parameters(3)
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    ''' <summary>
    ''' PolynomalFit is asked for degree 3, and the reversed result puts the x^3 coefficient at
    ''' index 0 and the constant last, matching XYFunction and the name list ending in Intercept.
    ''' Changing the degree here without changing XYFunction and GetParameterNames would break that
    ''' alignment.
    ''' </summary>
    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Return Fitting.PolynomalRegression.PolynomalFit({XValues, YValues}, 3).Reverse.ToArray
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"a", "b", "c", "Intercept"})
    End Function

#End Region

End Class

''' <summary>
''' Second-degree polynomial, placed between LinearFit and Cubic by SortIndex.
''' </summary>
Public Class Square
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Polynomal fits"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = a*x^2 + b*x + c"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Grade 2: Parabola"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a quadratic function y= a*x^2 + b*x + c"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 6
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        ' Example: {1, -2, 1} at X = 3 gives 9 - 6 + 1 = 4.
        Return Parameters(0) * X ^ 2 + Parameters(1) * X + Parameters(2)
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' Same reversal as Cubic with degree 2: three entries, a, b and the constant, in the order
        ' XYFunction reads them.
        Return Fitting.PolynomalRegression.PolynomalFit({XValues, YValues}, 2).Reverse.ToArray
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"a", "b", "Intercept"})
    End Function

#End Region

End Class

''' <summary>
''' Fourth-degree polynomial with five parameters.
''' </summary>
Public Class _4thOrder
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Polynomal fits"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = a*x^4 + b*x^3 + c*x^2 + d*x + e"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "4th order"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a 4th order polynomal"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 8
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        ' Parameters must hold five values; a shorter array throws IndexOutOfRangeException.
        Return Parameters(0) * X ^ 4 + Parameters(1) * X ^ 3 + Parameters(2) * X ^ 2 + Parameters(3) * X + Parameters(4)
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' The degree-4 fit is reversed so the x^4 coefficient comes first and the constant last.
        Return Fitting.PolynomalRegression.PolynomalFit({XValues, YValues}, 4).Reverse.ToArray
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"a", "b", "c", "d", "Intercept"})
    End Function

#End Region

End Class

''' <summary>
''' Fifth-degree polynomial with six parameters, the highest degree in this group.
''' </summary>
Public Class _5thOrder
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Polynomal fits"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = a*x^5 + b*x^4 + c*x^3 + d*x^2 + e*x + f"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "5th order"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a 5th order polynomal"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 9
        End Get
    End Property


#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        ' Example: all parameters 0 except Parameters(5) = 3 gives the flat line y = 3 for every
        ' X.
        Return Parameters(0) * X ^ 5 + Parameters(1) * X ^ 4 + Parameters(2) * X ^ 3 + Parameters(3) * X ^ 2 + Parameters(4) * X + Parameters(5)
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' The degree-5 fit is reversed into a-to-Intercept order. Six coefficients are only
        ' determined uniquely by at least six distinct X values.
        Return Fitting.PolynomalRegression.PolynomalFit({XValues, YValues}, 5).Reverse.ToArray
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"a", "b", "c", "d", "e", "Intercept"})
    End Function

#End Region

End Class

''' <summary>
''' Zero-degree model: a single constant level, with X ignored.
''' </summary>
Public Class Average
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Polynomal fits"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = b"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "0 order: Average"

        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a grade zero polynom, taking effectively the average: y = b"

        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 4
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        ' X is not used, so every X maps to the same level.
        Return Parameters(0)
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' The mean of Y is already the least-squares constant; e.g. Y = {2, 4, 9} gives 5.
        ' Enumerable.Average throws InvalidOperationException on an empty array.
        Return {YValues.Average()}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"Average"})
    End Function

#End Region

End Class
