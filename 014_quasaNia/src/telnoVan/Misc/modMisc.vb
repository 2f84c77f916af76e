' Numeric helpers: log-spaced value lists, a Gamma approximation, numerical error propagation
' through a caller's function, Hermite polynomials, factorials, integer powers and linear
' interpolation. The module holds two constants, a coefficient array and delegate types, but no
' mutable state. PhysHermite builds on Fak, InterpolateXY on Interpolate, and Gamma on GammaCoeffs
' and itself. CalculateErrorPropagation changes the caller's Parameters array in place while it
' runs.
Namespace telnoVan.Misc
Public Module modMisc
    Public Const Pi As Double = 3.141592653589793
    Public Const Eps As Double = 1.11022302462516E-16
    ''' <summary>
    ''' Spaces steps values evenly in log10 from min to max inclusive, so (1, 1000, 4) gives 1, 10,
    ''' 100, 1000. steps = 1 gives only min, and steps ≤ 0 an empty list. A min or max ≤ 0 makes
    ''' Log10 -Infinity or NaN.
    ''' </summary>
    Public Function GetFreqs(ByVal min As Double, ByVal max As Double, ByVal steps As Integer) As List(Of Double)
        Dim tmpList As New List(Of Double)
        Dim lMin As Double = Math.Log10(min)
        Dim lMax As Double = Math.Log10(max)
        Dim lstep As Double = If(steps > 1, (lMax - lMin) / (steps - 1), (lMax - lMin))
        For i = 0 To steps - 1
            Dim k As Double = 10 ^ (i * lstep + lMin)
            tmpList.Add(k)
        Next
        Return tmpList
    End Function

    ''' <summary>
    ''' Same log spacing with the endpoints left out: (1, 1000, 2) splits 3 decades into 3 steps and
    ''' returns 10 and 100.
    ''' </summary>
    Public Function GetFreqsIntermediate(ByVal min As Double, ByVal max As Double, ByVal steps As Integer) As List(Of Double)
        Dim tmpList As New List(Of Double)
        Dim lMin As Double = Math.Log10(min)
        Dim lMax As Double = Math.Log10(max)
        Dim lstep As Double = (lMax - lMin) / (steps + 1)
        For i = 1 To steps
            Dim k As Double = 10 ^ (i * lstep + lMin)
            tmpList.Add(k)
        Next
        Return tmpList
    End Function

    Private GammaCoeffs As Double() = {676.5203681218851, -1259.1392167224028,
                 771.3234287776531, -176.6150291621406,
                 12.507343278686905, -0.13857109526572012,
                 0.000009984369578019572, 0.00000015056327351493116}
    ''' <summary>
    ''' Values below 0.5 use the reflection Γ(x)·Γ(1-x) = π/sin(πx). Others use a series over the
    ''' eight GammaCoeffs with t = x + 7.5. Gamma(0) gives π/0 = +Infinity.
    ''' </summary>
    Public Function Gamma(Value As Double) As Double
        Dim x As Double = Value
        If Value < 0.5 Then
            Return Pi / (Math.Sin(Pi * x) * Gamma(1 - x))
        Else
            x -= 1
            Dim a = 0.99999999999980993
            For i As Integer = 0 To GammaCoeffs.Count - 1
                a = a + GammaCoeffs(i) / (x + i + 1)
            Next
            Dim t = x + GammaCoeffs.Count - 0.5
            Return Math.Sqrt(2 * Pi) * Math.Pow(t, x + 0.5) * Math.Exp(-t) * a
        End If
    End Function
    ''' <summary>
    ''' A central difference for each parameter gives dF/dp, with a step of 1.49e-8·max(|p|, 1e-5).
    ''' The result is sqrt(Σ(dF/dp·Errors(n))²). Each entry is shifted in place and restored only
    ''' after both calls return, so Funct sees the shifted array. Errors needs at least as many
    ''' entries as Parameters.
    ''' </summary>
    Public Function CalculateErrorPropagation(ByVal Funct As deleFunction, ByVal Parameters As Double(), ByVal Errors As Double()) As Double
        Dim ErrorPropagation As Double = 0.0

        For n As Integer = 0 To Parameters.Count - 1
            Dim OPlus As Double = 1.489966443E-08 * Math.Max(
                    Math.Abs(
                    Parameters(n)), 0.00001)

            Dim OMinus As Double = 1.489966443E-08 * Math.Max(Math.Abs(
                    Parameters(n)), 0.00001)
            Dim ParameterIntial As Double = Parameters(n)
            Parameters(n) = Parameters(n) + OPlus
            Dim ResPlus As Double = Funct(Parameters)
            Parameters(n) = ParameterIntial - OMinus
            Dim ResMinus As Double = Funct(Parameters)
            Parameters(n) = ParameterIntial
            Dim dFdE = (ResPlus - ResMinus) / (2.0 * OPlus)
            ErrorPropagation += (dFdE ^ 2.0 * Errors(n) ^ 2.0)
        Next
        Return Math.Sqrt(ErrorPropagation)
    End Function
    Public Delegate Function deleFunction(ByVal Parameters As Double()) As Double
    Public Delegate Function deleFitFunction(ByVal X As Double(), ByVal Y As Double, IndependentIndex As Integer, ByVal Parameters As Double()) As Double
    ''' <summary>
    ''' Explicit sum n!·Σ(-1)^m·(2x)^(n-2m)/(m!·(n-2m)!); n = 2 gives 4x² - 2.
    ''' </summary>
    Public Function PhysHermite(n As Integer, x As Double) As Double
        Dim nFak As Double = Fak(n)
        Dim res As Double = 0
        For m As Integer = 0 To Math.Floor(n / 2)
            res += (-1) ^ m / (Fak(m) * Fak(n - 2 * m)) * (2 * x) ^ (n - 2 * m)
        Next
        Return nFak * res
    End Function
    ''' <summary>
    ''' n below 2 gives 1; past 170 the Double overflows to Infinity.
    ''' </summary>
    Public Function Fak(n As Integer) As Double
        Dim res As Double = 1
        For i As Integer = 2 To n
            res *= i
        Next
        Return res
    End Function
    ''' <summary>
    ''' Square-and-multiply: 3^5 reads bits 101 and gives res = 3·81 = 243. A non-positive exp
    ''' returns 1.
    ''' </summary>
    Public Function FastPow(ByVal num As Double, ByVal exp As Integer) As Double
        Dim res As Double = 1
        While exp > 0
            If exp Mod 2 = 1 Then
                res *= num
            End If
            exp >>= 1
            num *= num
        End While
        Return res
    End Function
    ''' <summary>
    ''' Linear rescaling: Interpolate(5, 0, 10, 100, 200) = 150. Equal OldMin and OldMax divide by
    ''' zero.
    ''' </summary>
    Public Function Interpolate(ByVal value As Double, OldMin As Double, OldMax As Double, NewMin As Double, NewMax As Double) As Double
        Return ((NewMax - NewMin) / (OldMax - OldMin)) * (value - OldMin) + NewMin
    End Function
    ''' <summary>
    ''' Uses the first segment that brackets x, so XValues must be ascending and YValues at least as
    ''' long. An x outside every segment returns NaN. With fewer than two points, the index Count -
    ''' 2 is negative and throws.
    ''' </summary>
    Public Function InterpolateXY(ByVal XValues As IEnumerable(Of Double), ByVal YValues As IEnumerable(Of Double), ByVal x As Double) As Double
        Dim Result As Double
        Dim Index As Integer = -1
        Dim XArray = XValues.ToArray
        Dim YArray = YValues.ToArray


        For i = 0 To XValues.Count - 2
            If XArray(i) <= x AndAlso XArray(i + 1) >= x Then
                Index = i
                Exit For
            End If
        Next
        If Index <> -1 Then
            Dim xl = XArray(Index)
            Dim xh = XArray(Index + 1)
            Dim yl = YArray(Index)
            Dim yh = YArray(Index + 1)
            Result = Interpolate(x, xl, xh, yl, yh)
        Else
            Dim xl = XArray(XArray.Count - 2)
            Dim xh = XArray(XArray.Count - 1)
            Dim yl = YArray(XArray.Count - 2)
            Dim yh = YArray(XArray.Count - 1)
            Result = Double.NaN
        End If
        Return Result
    End Function
    ''' <summary>True when min <= v <= max.</summary>
    Public Function InRange(v As Double, min As Double, max As Double) As Boolean
        Return v >= min AndAlso v <= max
    End Function
End Module


Public Structure DoublePoint
    Public X As Double
    Public Y As Double
    Public Sub New(X As Double, Y As Double)
        Me.X = X
        Me.Y = Y
    End Sub
End Structure
End Namespace
