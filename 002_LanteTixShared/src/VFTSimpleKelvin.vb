' Fits the Vogel-Fulcher-Tammann law y = Eta·exp(A/(x − Tvf)) as a result evaluator. XYFunction
' evaluates the model, and GetInitialValues hands the X and Y columns to GuessVFTParams.
' GuessVFTParams picks three data points and solves the model through them in closed form to get
' starting values. GetFurtherEvaluations inverts the fitted model to give the temperature at which
' Y reaches 100.
Imports System
Imports System.Collections.Generic
Imports System.Linq
Imports LanteTix_SDK.Plugins
Public Class VFTSimpleKelvin
    Inherits LanteTixPlugin_ResultEvaluator

    ''' <summary>
    ''' Gets the internal name of the ResultEvaluator.
    ''' </summary>
    Public Overrides ReadOnly Property Name As String
        Get
            Return "Vogel-Fulcher-Tammann (Kelvin)"
        End Get
    End Property

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Fits the data to a Vogel-Fulcher-Tammann behavior. X should be T [K], Y should be e.g. conductivity. DO NOT recalculate manually to ln(Y)!"
        End Get
    End Property

    Public Overrides ReadOnly Property Formula As String
        Get
            Return "y = Eta * Exp(A / (x - Tvf))"
        End Get
    End Property

    ''' <summary>
    ''' Parameters are ordered Eta, A, Tvf, as in GetParameterNames. E.g. Eta = 2, A = 100, Tvf =
    ''' 200 and X = 300 give 2·e¹ ≈ 5.44. X equal to Tvf divides by zero.
    ''' </summary>
    Public Overrides Function XYFunction(ByVal X As Double, ByVal Parameters() As Double) As Double
        Return Parameters(0) * Math.Exp(Parameters(1) / (X - Parameters(2)))
    End Function

    Public Overrides Function GetParameterNames() As System.Collections.Generic.List(Of String)
        Return (New String() {"Eta", "A", "Tvf"}).ToList
    End Function

    Public Overrides Function GetInitialValues(XValues() As Double, YValues() As Double) As Double()
        Return GuessVFTParams({XValues, YValues})
    End Function

    ''' <summary>
    ''' data(0) holds the x values and data(1) the y values, with equal length. Returns {Eta, A,
    ''' Tvf}, or {1, 0, 0} (a constant y of 1) when no finite guess comes out.
    ''' </summary>
    Friend Shared Function GuessVFTParams(ByVal data As Double()()) As Double()
        Dim _return As Double()
        Dim pX() As Double = New Double(2) {}

        'x1, x2, y1, y2, y3 initialisieren
        Randomize()

        'y1 bestimmen
        Dim mymin As Double = Double.NegativeInfinity
        Dim mymax As Double = Double.PositiveInfinity

        Dim y1 As Double
        Dim y2 As Double
        Dim y3 As Double
        Dim y4 As Double
        Dim y5 As Double
        Dim ymid As Double

        Dim x1 As Double
        Dim x2 As Double
        Dim x4 As Double
        Dim x3 As Double


        ' Despite the names, mymin ends as the largest y with its x in x2, and mymax ends as the
        ' smallest y with its x in x1.
        For i As Integer = 0 To data(0).Count - 1
            If data(1)(i) > mymin Then
                mymin = data(1)(i)
                x2 = data(0)(i)
            End If
            'y3 bestimmen
            If data(1)(i) < mymax Then
                mymax = data(1)(i)
                x1 = data(0)(i)
            End If
        Next

        'y2 bestimmen
        Dim ydist As Double = Double.PositiveInfinity
        Dim mytmp As Double = (mymin + mymax) / 2
        ' ymid is the y nearest to the midpoint of the extremes, and x4 is its x. On ties the
        ' first such point wins because the comparison is strict.
        If mymax <> mymin Then
            For i As Integer = 0 To data(0).Count - 1
                If Math.Abs(data(1)(i) - mytmp) < ydist Then
                    ymid = data(1)(i)
                    x4 = data(0)(i)
                    ydist = Math.Abs(data(1)(i) - mytmp)
                End If
            Next
        Else
            ' All y values are equal here, so the last, first and middle points are used instead.
            ' The middle index is a Double that gets rounded, e.g. 4 points give 1.5, which
            ' becomes index 2.
            x2 = data(0)(data(0).Count - 1)
            x1 = data(0)(0)
            mymin = data(1)(data(1).Count - 1)
            mymax = data(1)(0)
            ymid = data(1)((data(1).Count - 1) / 2)
            x4 = data(0)((data(0).Count - 1) / 2)
        End If

        'xmit Standardwerten der Variablen belegen
        y1 = x2
        y2 = mymin
        y3 = x1
        y4 = mymax
        x3 = x4
        y5 = ymid

        'Startwerte für Fitting-Parameter bestimmen
        Try
            ' The three points (y1, y2), (y3, y4) and (x3, y5) are each (x, y) pairs. Taking
            ' logarithms turns the model into ln y = ln Eta + A/(x − Tvf), and these expressions
            ' solve that for ln Eta, A and Tvf. Non-positive y values make Math.Log return NaN.
            pX(0) = (-(y1 * Math.Log(y2) * Math.Log(y4)) + y1 * Math.Log(y2) * Math.Log(y5) + y3 * Math.Log(y2) * Math.Log(y4) - y3 * Math.Log(y4) * Math.Log(y5) - x3 * Math.Log(y2) * Math.Log(y5) + x3 * Math.Log(y4) * Math.Log(y5)) / (-(y1 * Math.Log(y4)) + y1 * Math.Log(y5) + y3 * Math.Log(y2) - y3 * Math.Log(y5) - x3 * Math.Log(y2) + x3 * Math.Log(y4))
            pX(0) = Math.Exp(pX(0))

            pX(1) = -((y3 - x3) * (y1 ^ 2 - y1 * y3 - y1 * x3 + y3 * x3) * (Math.Log(y4) - Math.Log(y5)) * (Math.Log(y2) ^ 2 - Math.Log(y2) * Math.Log(y4) - Math.Log(y2) * Math.Log(y5) + Math.Log(y4) * Math.Log(y5))) / (y3 ^ 2 * Math.Log(y2) ^ 2 - 2 * y3 * x3 * Math.Log(y2) ^ 2 + x3 ^ 2 * Math.Log(y2) ^ 2 - 2 * y1 * y3 * Math.Log(y2) * Math.Log(y4) + 2 * y1 * x3 * Math.Log(y2) * Math.Log(y4) + 2 * y3 * x3 * Math.Log(y2) * Math.Log(y4) - 2 * x3 ^ 2 * Math.Log(y2) * Math.Log(y4) + y1 ^ 2 * Math.Log(y4) ^ 2 - 2 * y1 * x3 * Math.Log(y4) ^ 2 + x3 ^ 2 * Math.Log(y4) ^ 2 + 2 * y1 * y3 * Math.Log(y2) * Math.Log(y5) - 2 * y3 ^ 2 * Math.Log(y2) * Math.Log(y5) - 2 * y1 * x3 * Math.Log(y2) * Math.Log(y5) + 2 * y3 * x3 * Math.Log(y2) * Math.Log(y5) - 2 * y1 ^ 2 * Math.Log(y4) * Math.Log(y5) + 2 * y1 * y3 * Math.Log(y4) * Math.Log(y5) + 2 * y1 * x3 * Math.Log(y4) * Math.Log(y5) - 2 * y3 * x3 * Math.Log(y4) * Math.Log(y5) + y1 ^ 2 * Math.Log(y5) ^ 2 - 2 * y1 * y3 * Math.Log(y5) ^ 2 + y3 ^ 2 * Math.Log(y5) ^ 2)
            pX(2) = (y1 * y3 * Math.Log(y2) - y1 * x3 * Math.Log(y2) - y1 * y3 * Math.Log(y4) + y3 * x3 * Math.Log(y4) + y1 * x3 * Math.Log(y5) - y3 * x3 * Math.Log(y5)) / (y3 * Math.Log(y2) - x3 * Math.Log(y2) - y1 * Math.Log(y4) + x3 * Math.Log(y4) + y1 * Math.Log(y5) - y3 * Math.Log(y5))

        Catch
            Return {1.0, 0, 0}
        End Try

        ' Double arithmetic yields NaN or Infinity rather than throwing, so this check is what
        ' rejects degenerate point sets.
        For MyI As Integer = 0 To 2
            If IsNumeric(pX(MyI)) = False OrElse Double.IsInfinity(pX(MyI)) Or Double.IsNaN(pX(MyI)) Then
                Return {1.0, 0, 0}
            End If
        Next

        _return = pX

        Return _return
    End Function

    Public Overrides Function GetFurtherEvaluations(ByVal ResultParameters() As Double, ByVal ResultErrors() As Double) As System.Collections.Generic.Dictionary(Of String, String)
        ' Solving 100 = Eta·exp(A/(T − Tvf)) gives T = A/(ln 100 − ln Eta) + Tvf. E.g. Eta = 1, A
        ' = 100, Tvf = 200 gives 100/4.605 + 200 ≈ 221.7.
        Return New Dictionary(Of String, String) From {
            {"T at Y=100", (ResultParameters(1) / (Math.Log(100) - Math.Log(ResultParameters(0))) + ResultParameters(2)).ToString}
        }
    End Function

    Public Overrides ReadOnly Property FunctionGroup As String
        Get
            Return "Temperature behaviour"
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 2
        End Get
    End Property

End Class
