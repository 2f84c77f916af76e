' Provides two evaluators in the "Statistics" group. DescriptiveStats reports summary figures
' rather than a model: IsDescriptiveStatistic is True and its fit members throw
' NotImplementedException. Its GetDescriptiveStatistics gathers counts, averages, medians,
' deviations, sums, extremes, a Shapiro-Wilk test on Y and the Pearson coefficient into one keyed
' dictionary. Gaussian is an ordinary fit evaluator: a normalized bell curve plus an offset, with
' start values taken from the spread, peak position and end levels of the data.
Imports LanteTix_SDK
Imports LanteTix_SDK.Plugins
Imports System.Math
Imports LanteTix.MathNG.Statistics
Imports quasaNia.telnoVan

Public Class DescriptiveStats
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"

    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Statistics"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Throw New NotImplementedException
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Descriptive Statistics"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Calculates descriptive statistics of the data, like average and standard deviation"
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Throw New NotImplementedException
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Throw New NotImplementedException
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Throw New NotImplementedException
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Throw New NotImplementedException
    End Function

#End Region

    Public Overrides ReadOnly Property IsDescriptiveStatistic As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' Each key is added once, in a fixed order; Dictionary.Add throws on a repeated key. Average,
    ''' Min and Max throw InvalidOperationException on empty arrays, so at least one point is
    ''' required.
    ''' </summary>
    Public Overrides Function GetDescriptiveStatistics(XValues() As Double, YValues() As Double) As Dictionary(Of String, Object)

        Dim res As New Dictionary(Of String, Object)

        ' The point count is taken from the X array only.
        res.Add("n Points", XValues.Count)

        res.Add("X Average", XValues.Average)
        res.Add("X Median", Statistics.Median(XValues))
        res.Add("X Std Dev", Statistics.StdDev(XValues))
        res.Add("X Sum", XValues.Sum)
        res.Add("X Min", XValues.Min)
        res.Add("X Max", XValues.Max)

        res.Add("Y Average", YValues.Average)
        res.Add("Y Median", Statistics.Median(YValues))
        res.Add("Y Std Dev", Statistics.StdDev(YValues))
        res.Add("Y Sum", YValues.Sum)
        res.Add("Y Min", YValues.Min)
        res.Add("Y Max", YValues.Max)

        ' Shapiro-Wilk is attempted only with at least three Y values. The 0.05 passed in matches
        ' the "Critical W 5%" key.
        If YValues.Count >= 3 Then
            Try
                Dim sw As New ShapiroWilkTest(YValues, 0.05)

                Dim W = sw.WStatistic
                Dim P = sw.PStatistic
                Dim CriticalW = sw.CriticalW

                ' All three properties are read before any Add. If a read throws, none of the
                ' three keys is added and the failure key is written instead.
                res.Add("Y Shapiro-Wilk W", W)
                res.Add("Y Shapiro-Wilk P", P)
                res.Add("Y Shapiro-Wilk Critical W 5%", CriticalW)
            Catch ex As ArithmeticException
                res.Add("Y Shapiro-Wilk failed", Double.NaN)
            Catch ex As ArgumentException
                res.Add("Y Shapiro-Wilk failed", Double.NaN)
            End Try

        End If

        ' The Pearson coefficient is added last, whether or not Shapiro-Wilk ran.
        res.Add("Pearson Coefficient", Statistics.PearsonCoefficient(XValues, YValues))
        Return res
    End Function
End Class

''' <summary>
''' Bell curve with area A, width Sigma, centre x0 and baseline y0.
''' </summary>
Public Class Gaussian
    Inherits LanteTixPlugin_ResultEvaluator

#Region "Meta-Information"
    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Statistics"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = A / (Sigma*Sqrt(2*Pi)) * Exp(-(x-x0)^2/(2*Sigma^2)) + y0"
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Gaussian"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fit the data to a gaussian bell curve"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 10
        End Get
    End Property

#End Region

#Region "Evaluation Functions"

    Public Overrides Function XYFunction(X As Double, Parameters() As Double) As Double
        Dim A = Parameters(0)
        Dim Sigma = Parameters(1)
        Dim X0 = Parameters(2)
        Dim Y0 = Parameters(3)

        ' Because the normalized bell integrates to 1, A is the area under the peak. The peak
        ' height above Y0 is A / (Sigma*Sqrt(2*Pi)). A Sigma of 0 divides by zero and yields
        ' Infinity or NaN.
        Return A / (Sigma * Sqrt(2 * PI)) * Exp(-(X - X0) ^ 2 / (2 * Sigma ^ 2)) + Y0
    End Function

    Public Overrides Function GetFurtherEvaluations(ResultParameters() As Double, ResultErrors() As Double) As Dictionary(Of String, String)
        Dim r As New Dictionary(Of String, String)
        Return r
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        ' A, Sigma, X0, Y0
        Dim X0 = XValues.Average
        ' Sigma starts as the mean absolute deviation of X around its mean; X = {0,1,2,3,4} gives
        ' (2+1+0+1+2)/5 = 1.2. X0 is used only here and is not the centre that gets returned.
        Dim Sigma = XValues.Average(Function(x) Math.Abs(x - X0))
        ' y0 starts halfway between the first and last Y, treating both ends as baseline.
        Dim Y0 = (YValues.First + YValues.Last) / 2
        Dim A = Calculus.Calculus.Integrate(XValues, YValues, YValues.First, YValues.Last)

        ' The returned centre is the X at the highest Y. IndexOf returns the first index if the
        ' maximum repeats.
        Dim imax = XValues(YValues.ToList.IndexOf(YValues.Max))

        Return {A, Sigma, imax, Y0}
    End Function

    Public Overrides Function GetParameterNames() As List(Of String)
        Return New List(Of String)({"A", "Sigma", "x0", "y0"})
    End Function

#End Region

End Class
