Imports System.Runtime.CompilerServices
Imports quasaNia.GeneralTools

Namespace telnoVan
Public Class Statistics

    ''' <summary>
    ''' Calculate the Normed Cumulative Distribution of a Gaussian
    ''' </summary>
    ''' <param name="X">X</param>
    ''' <param name="Avg">Average</param>
    ''' <param name="Std">Standard Deviation</param>
    ''' <returns>Function value</returns>
    ''' <remarks>Approximation using erf, since erf(X)=2*Phi(X*Sqrt(2))-1, where Phi(X) is the normed CDF</remarks>
    Public Shared Function NormCDF(X As Double, Avg As Double, Std As Double) As Double
        ' Phi(z) = (1 + erf(z/√2))/2; at X = Avg this returns 0.5.
        Return 1 / 2 * (1 + alglib.errorfunction((X - Avg) / (Std * Math.Sqrt(2))))
    End Function

    ''' <summary>
    ''' Calculates the ECDF and returns the Plot Data
    ''' </summary>
    ''' <param name="Data">Input Data</param>
    ''' <param name="R2_Out">R Squared of Input Data (can be &lt; 0 as well) to the normed CDF</param>
    ''' <param name="Steps">Steps to use</param>
    ''' <returns>Double Array - Index 0: Emperic X-Data; Index 1: Calculated normed CDF Probabilities; Index 2: Emperic Y-Data</returns>
    ''' <remarks>CDF = 1/2*(1+erf((x-avg)/(Sigma*Sqrt(2))))</remarks>
    Public Shared Function GetECDFPlot(Data As IEnumerable(Of Double), ByRef R2_Out As Double, Steps As Integer) As Double()()
        If Data Is Nothing OrElse Data.Count = 0 Then Return Nothing

        ' NaN and infinities are dropped before min, max and averages are taken.
        Dim Values = Data.Where(Function(d) Not (Double.IsNaN(d) OrElse Double.IsInfinity(d))).Select(Function(d) d).ToList
        If Values Is Nothing OrElse Values.Count = 0 Then Return Nothing
        Values.Sort()

        Dim Vmin = Values.Min
        Dim Vmax = Values.Max

        ' Identical values would give Std = 0 and a division by zero in the CDF.
        If Vmin = Vmax Then Return Nothing

        'Get prerequisites
        Dim Avg = Values.Average
        Dim Std = StdDev(Values)

        Dim X = New List(Of Double)
        Dim CDF = New List(Of Double)
        Dim Y = New List(Of Double)
        ' Samples run from Vmin up to Vmax - Delta, so Vmax itself is never sampled; Vmin=0,
        ' Vmax=10, Steps=5 gives 0, 2, 4, 6, 8.
        Dim Delta = (Vmax - Vmin) / Steps

        'CDF Steps to small
        If Math.Abs(Delta / Vmin) < 1E-17 Then Return Nothing

        'Create Plot
        Dim Ntot = Values.Count

        For Step1 = 0 To Steps - 1
            'Create Values
            Dim V = Vmin + Step1 * Delta
            X.Add(V)

            'Calculate CDF
            Dim CDF_Val = 1 / 2 * (1 + alglib.errorfunction((V - Avg) / (Std * Math.Sqrt(2))))
            CDF.Add(CDF_Val)

            'Count emperical values smaller than V
            Dim Ncount = Values.Where(Function(d) d < V).Select(Function(d) d).Count

            'Emperical Y
            Dim Y_Val = Ncount / Ntot 'n(X<V)/Ntot -> Emperical Cumulative Distribution with Ntot = Max_N ->same result
            Y.Add(Y_Val)
        Next

        'Calculate the R2 Value
        'Calc. the sum of squared differences divided by the total variance
        Dim ss_err = 0.0
        Dim ss_tot = 0.0

        Dim Y_avg = Y.Average

        For i = 0 To X.Count - 1
            Dim y_err = Y(i)
            Dim y_c = CDF(i)

            ss_err += (y_err - y_c) ^ 2
            ss_tot += (y_err - Y_avg) ^ 2
        Next

        ' R² falls below zero when the normal CDF fits worse than the mean of Y.
        R2_Out = 1 - ss_err / ss_tot

        'Create Return Value
        Dim Ret_Val = {X.ToArray, CDF.ToArray, Y.ToArray}

        'return
        Return Ret_Val
    End Function

    ''' <summary>
    ''' Calculate the standard deviation of a List of Doubles
    ''' </summary>
    ''' <param name="values">Values</param>
    ''' <returns>Standard Deviation</returns>
    ''' <remarks>The currently used formula for the calculation is the st.dev as Sqrt(E((x-Mean_x)^2)) - which is an estimator - not mathematically correct; but close enough</remarks>
    Public Shared Function StdDev(values As IEnumerable(Of Double)) As Double
        'Return Value
        Dim ret_val As Double = 0.0

        ' Get the mean.
        If values Is Nothing OrElse values.Count = 0 Then Return Double.NaN
        Dim Num = values.Count
        ' A single value has no spread and returns 0, while empty input returns NaN.
        If Num <= 1 Then Return ret_val
        Dim Static_Mean = values.Average

        Dim sum_squares As Double = values.Sum(Function(ByVal d As Double) (d - Static_Mean) * (d - Static_Mean))
        ' This divides by N (population form); {1, 3} gives mean 2, sum of squares 2, and result
        ' 1.
        ret_val = Math.Sqrt(sum_squares / Num)

        Return ret_val
    End Function

    ''' <summary>
    ''' Calculate the differences between consecutive values
    ''' </summary>
    ''' <param name="Values">Values</param>
    ''' <returns>List of Differences</returns>
    Public Shared Function Diffs(Values As IEnumerable(Of Double)) As List(Of Double)
        Dim Vals As New List(Of Double)

        ' Fewer than two values yield an empty list; {1, 4, 9} gives {3, 5}.
        For Step1 = 1 To Values.Count() - 1
            Vals.Add(Values(Step1) - Values(Step1 - 1))
        Next

        Return Vals
    End Function

    ''' <summary>
    ''' Calculates the median of a double array (as far as possible)
    ''' </summary>
    ''' <param name="Values">Values</param>
    ''' <returns>Median</returns>
    Public Shared Function Median(Values As IEnumerable(Of Double)) As Double
        Dim ret_val As Double

        If Not Values.Count Mod 2 = 0 Then 'Odd
            ' {3, 1, 2} sorts to 1, 2, 3; skipping 1 gives 2.
            ret_val = Values.OrderBy(Function(d) d).Skip(Math.Floor(Values.Count / 2)).First
        Else 'even
            ' {4, 1, 3, 2} sorts to 1, 2, 3, 4; skipping 1 leaves 2 and 3, giving 2.5.
            Dim Val = Values.OrderBy(Function(d) d).Skip(Math.Floor(Values.Count / 2) - 1)
            ret_val = (Val(0) + Val(1)) / 2
        End If

        Return ret_val
    End Function

    ''' <summary>
    ''' Calculates the median of a double array (as far as possible), using a selectable (0...1) median position
    ''' </summary>
    ''' <param name="Values">Values</param>
    ''' <returns>Median</returns>
    Public Shared Function Median(Values As IEnumerable(Of Double), MedianPosition As Double) As Double
        If MedianPosition = 0.5 Then
            Return Median(Values)
        Else
            MedianPosition = Math.Max(Math.Min(1, MedianPosition), 0)
            ' Position is clamped to [0, 1]; 5 values at 0.3 give floor(1.2) = 1, the second
            ' smallest.
            Dim Index = Math.Floor((Values.Count - 1) * MedianPosition)

            ' Empty input yields the Double default of 0.
            Return Values.OrderBy(Function(d) d).ElementAtOrDefault(Index)
        End If
    End Function

    ''' <summary>
    ''' Calculates the R Pearson Coefficient
    ''' </summary>
    ''' <param name="X">X Data</param>
    ''' <param name="Y">Y Data</param>
    ''' <returns>R Pearson Coefficient</returns>
    ''' <remarks></remarks>
    Public Shared Function PearsonCoefficient(X As IEnumerable(Of Double), Y As IEnumerable(Of Double)) As Double
        'Check if the Values are present
        If X.Count <> Y.Count Then Return Double.NaN

        'Calculate the avg
        Dim AvgX = X.Average
        Dim AvgY = Y.Average

        'Calculate Numerator and Denominators
        Dim Numerator As Double = 0.0
        Dim DenomX As Double = 0.0
        Dim DenomY As Double = 0.0

        For i = 0 To X.Count - 1
            Numerator += (X(i) - AvgX) * (Y(i) - AvgY)
            DenomX += (X(i) - AvgX) ^ 2
            DenomY += (Y(i) - AvgY) ^ 2
        Next

        'Calculate R
        Return Numerator / (Math.Sqrt(DenomX) * Math.Sqrt(DenomY))
    End Function

    ''' <summary>
    ''' Calculates Histogramm Data to a normed Gauss Curve
    ''' </summary>
    ''' <param name="Input">Input Data</param>
    ''' <param name="nBins">Number of Bins</param>
    ''' <param name="CalculateNormal">(optional) True: helps to create a normed gauss curve</param>
    ''' <returns>Jagged Double 1x3 or 2x3 Array element 0 = middle of bin; element 1 = y values; element 2/3 = normed gauss data</returns>
    ''' <remarks></remarks>
    Public Shared Function GetHistogramData(Input As IEnumerable(Of Double), nBins As Integer, CalculateNormal As Boolean) As Double()()
        'Set Prerequesites and Plot Array
        If Input Is Nothing OrElse Input.Count = 0 Then
            Return Nothing
        End If
        Dim Values = Input.Where(Function(d) Not (Double.IsNaN(d) OrElse Double.IsInfinity(d))).Select(Function(d) d).ToArray
        If Values Is Nothing OrElse Values.Count = 0 Then Return Nothing
        ' VB array bounds are upper indices, so this holds 4 arrays with the normal curve and 2
        ' without it.
        Dim Plotarr(If(CalculateNormal, 3, 1))() As Double
        Dim VMIN = Values.Min
        Dim VMAX = Values.Max

        ' When min and max agree after RoundSignificant2 with 9, one bin at VMIN holds the whole
        ' count and the curve arrays stay empty.
        If RoundSignificant2(VMIN, 9) = RoundSignificant2(VMAX, 9) Then
            'Return Value Same for all V
            Dim V = VMIN

            Plotarr(0) = {V}
            Plotarr(1) = {Values.Count}

            If CalculateNormal Then
                Plotarr(2) = {}
                Plotarr(3) = {}
            End If

            Return Plotarr
        End If

        'Get the delta V
        Dim Delta = (VMAX - VMIN) / (nBins)

        'Create Arrays
        ReDim Plotarr(0)(nBins - 1)
        ReDim Plotarr(1)(nBins - 1)

        ' Bin i covers [V_low, V_high); VMIN=0, VMAX=10, nBins=4 gives midpoints 1.25, 3.75, 6.25,
        ' 8.75.
        For i = 1 To nBins
            'Create the bin
            Dim V_low = VMIN + (i - 1) * Delta
            Dim V_high = VMIN + i * Delta

            'Middle
            Plotarr(0)(i - 1) = (V_high + V_low) / 2

            'Others
            Plotarr(1)(i - 1) = Values.Where(Function(d) d >= V_low AndAlso d < V_high).Select(Function(d) d).Count()
        Next

        ' The half-open test d < V_high leaves VMAX out of every bin, so values at or above the last
        ' upper bound are counted in the last bin here.
        Plotarr(1)(nBins - 1) += Values.Where(Function(d) d >= VMIN + nBins * Delta).Count()

        If CalculateNormal Then
            Dim normal_x As New List(Of Double)
            Dim normal_y As New List(Of Double)

            Dim Avg = Values.Average
            Dim Std = StdDev(Values)
            ' The curve peak is scaled to the tallest bin count, so at the mean it equals that
            ' count rather than a probability density.
            Dim N = Plotarr(1).Max
            Dim m = Avg
            Dim s = Std
            Dim VMininit = Values.Min : Dim VMaxinit = Values.Max
            Dim ini = VMininit
            Dim fin = VMaxinit
            ' Count is at least 2 here because VMIN differs from VMAX, so the step keeps about one
            ' curve point per value.
            Dim stp = (Values.Max - Values.Min) / (Values.Count - 1)

            For x = ini To fin Step stp
                normal_x.Add(x)
                normal_y.Add(N * Math.Exp(-(Math.Pow(x - m, 2) / (2 * Math.Pow(s, 2)))))
            Next

            Return {Plotarr(0), Plotarr(1), normal_x.ToArray, normal_y.ToArray}
        End If

        Return Plotarr
    End Function

    ''' <summary>
    ''' Calculates a NormalDist Array to create a normdist graph
    ''' </summary>
    ''' <param name="Input">Input Values to be checked</param>
    ''' <returns>2 dimensional double array</returns>
    Public Shared Function GetNormalDistributionData(Input As IEnumerable(Of Double)) As Double()()
        Dim normal_x As New List(Of Double)
        Dim normal_y As New List(Of Double)

        'Get prerequesites
        Dim Avg = Input.Average
        Dim Std = StdDev(Input)
        ' N is the peak density 1/(σ√(2π)), which makes y the normal PDF; for σ = 1, N ≈ 0.3989.
        Dim N = 1 / (Std * Math.Sqrt(2 * Math.PI))
        Dim m = Avg
        Dim s = Std
        Dim VMin = Input.Min : Dim VMax = Input.Max
        Dim ini = VMin
        Dim fin = VMax
        Dim stp = (Input.Max - Input.Min) / (Input.Count - 1)
        If stp = 0 Then Return {normal_x.ToArray, normal_y.ToArray}

        For x = ini To fin Step stp
            normal_x.Add(x)
            normal_y.Add(N * Math.Exp(-(Math.Pow(x - m, 2) / (2 * Math.Pow(s, 2)))))
        Next

        Return {normal_x.ToArray, normal_y.ToArray}
    End Function
End Class
End Namespace
