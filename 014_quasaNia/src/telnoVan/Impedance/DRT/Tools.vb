' Prepares and rebuilds impedance spectra stored as three parallel rows: frequency, real part and
' imaginary part. Helpers resample these rows along log10 frequency with alglib splines, or
' estimate noise with leave-one-out Akima fits. KramersKronigCleanup drops points inconsistent
' with a Kramers-Kronig transform. SubtractPolarization fits a resistor plus constant-phase
' element to the first points and removes that element. ReproduceSpectrum sums RC elements over
' the intervals of a DRT.
Imports quasaNia.telnoVan.ComplexNumbers
Imports quasaNia.telnoVan.Impedance
Imports quasaNia.telnoVan.Misc
Imports quasaNia.MergeSort

Namespace telnoVan.Impedance.DRT
    Public Class Tools

        ''' <summary>
        ''' Resamples onto n points evenly spaced in log10 frequency, from the lowest to the highest
        ''' frequency, using Akima splines. n must be at least 2 because the step divides by n - 1.
        ''' Example: a log10 range of 0 to 3 with n = 4 gives frequencies 1, 10, 100 and 1000.
        ''' </summary>
        Public Shared Function GetInterpolatedData(data As Double()(), n As Integer) As Double()()
            Dim logf As New List(Of Double), re As New List(Of Double), im As New List(Of Double)

            For i As Integer = 0 To data(0).Length - 1
                Dim v As Double = Math.Log10(data(0)(i))
                ' A repeated frequency keeps only its first values, so the spline nodes stay
                ' distinct.
                If Not logf.Contains(v) Then
                    logf.Add(v)
                    re.Add(data(1)(i))
                    im.Add(data(2)(i))
                End If
            Next

            Dim spl_re As alglib.spline1dinterpolant = Nothing
            alglib.spline1dbuildakima(logf.ToArray, re.ToArray, spl_re)
            Dim spl_im As alglib.spline1dinterpolant = Nothing
            alglib.spline1dbuildakima(logf.ToArray, im.ToArray, spl_im)
            Dim minf As Double = (logf.Max - logf.Min) / (n - 1), mmin As Double = logf.Min

            Dim outf As New List(Of Double), outre As New List(Of Double), outim As New List(Of Double)

            For i = 0 To n - 1
                Dim f As Double = mmin + i * minf
                Dim rev As Double = alglib.spline1dcalc(spl_re, f), imv As Double = alglib.spline1dcalc(spl_im, f)
                outf.Add(Math.Pow(10, f))
                outre.Add(rev)
                outim.Add(imv)
            Next

            Return {outf.ToArray, outre.ToArray, outim.ToArray}
        End Function

        ''' <summary>
        ''' Samples both splines at the GetFreqs frequencies between the extremes of logf. It takes
        ''' log10 again because the splines are built over log10 frequency.
        ''' </summary>
        Private Shared Function GetInter(logf As List(Of Double), n As Integer, ByVal spl_re As alglib.spline1dinterpolant, ByVal spl_im As alglib.spline1dinterpolant) As Tuple(Of List(Of Double), List(Of Double))
            Dim minmf = logf.Min, maxmf = logf.Max
            Dim fs = GetFreqs(10.0 ^ minmf, 10.0 ^ maxmf, n)
            Dim rev As New List(Of Double), imv As New List(Of Double)
            For i = 0 To fs.Count - 1
                rev.Add(alglib.spline1dcalc(spl_re, Math.Log10(fs(i))))
                imv.Add(alglib.spline1dcalc(spl_im, Math.Log10(fs(i))))
            Next
            Return Tuple.Create(rev, imv)
        End Function

        ''' <summary>
        ''' Samples linear, cubic, Akima and Catmull-Rom splines at 500 points each. It returns
        ''' eight lists: real then imaginary for each kind, in that order. Unlike
        ''' GetInterpolatedData, it does not remove duplicate frequencies.
        ''' </summary>
        Public Shared Function GetAllInterpolates(data As Double()()) As List(Of List(Of Double))
            Dim fs = data(0), omegas As List(Of Double) = fs.Select(Function(d) Math.Log10(d)).ToList
            Dim out As New List(Of List(Of Double))

            Dim spl_re As alglib.spline1dinterpolant = Nothing
            Dim spl_im As alglib.spline1dinterpolant = Nothing

            ' alglib has more interpolation choice.
            alglib.spline1dbuildlinear(omegas.ToArray, data(1), spl_re)
            alglib.spline1dbuildlinear(omegas.ToArray, data(2), spl_im)
            ' The same interpolant variables are rebuilt for each kind, so each GetInter call must
            ' come before the next build.
            Dim linear = GetInter(omegas, 500, spl_re, spl_im)
            alglib.spline1dbuildcubic(omegas.ToArray, data(1), spl_re)
            alglib.spline1dbuildcubic(omegas.ToArray, data(2), spl_im)
            Dim cubic = GetInter(omegas, 500, spl_re, spl_im)
            alglib.spline1dbuildakima(omegas.ToArray, data(1), spl_re)
            alglib.spline1dbuildakima(omegas.ToArray, data(2), spl_im)
            Dim akima = GetInter(omegas, 500, spl_re, spl_im)
            alglib.spline1dbuildcatmullrom(omegas.ToArray, data(1), spl_re)
            alglib.spline1dbuildcatmullrom(omegas.ToArray, data(2), spl_im)
            Dim catmullrom = GetInter(omegas, 500, spl_re, spl_im)

            out.Add(linear.Item1)
            out.Add(linear.Item2)
            out.Add(cubic.Item1)
            out.Add(cubic.Item2)
            out.Add(akima.Item1)
            out.Add(akima.Item2)
            out.Add(catmullrom.Item1)
            out.Add(catmullrom.Item2)

            Return out
        End Function

        ''' <summary>
        ''' Computes leave-one-out residuals. For each index, an Akima spline is built from all the
        ''' other points and evaluated at the held-out X, giving prediction minus Y. The first and
        ''' last points are therefore extrapolated, and the work grows with the square of the count.
        ''' </summary>
        Public Shared Function GetNoise(X As IEnumerable(Of Double), Y As IEnumerable(Of Double)) As List(Of Double)
            Dim out As New List(Of Double)
            Dim cnt = X.Count
            For i As Integer = 0 To X.Count - 1
                Dim xs = i

                ' The index overload of Where drops exactly position i, which keeps X and Y
                ' paired.
                Dim cXtr = X.Where(Function(v, a) a <> xs).ToArray
                Dim cYtr = Y.Where(Function(v, a) a <> xs).ToArray

                Dim spl As alglib.spline1dinterpolant = Nothing
                alglib.spline1dbuildakima(cXtr, cYtr, spl)

                Dim sy = alglib.spline1dcalc(spl, X(i))
                out.Add(sy - Y(i))
            Next

            Return out
        End Function


        ''' <summary>
        ''' Cleanup data using the Kramers-Kronig transformation. Returns all data points at which the difference
        ''' between the experimental and calculated Kramers-Kronig relation in both real and imaginary parts are
        ''' within the given Tolerance value. A good starting value is 0.05.
        ''' </summary>
        ''' <param name="data"></param>
        ''' <param name="Tolerance"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Shared Function KramersKronigCleanup(ByVal data As Double()(), ByVal Tolerance As Double) As Double()()

            ' The transform returns recomputed real and imaginary parts, which are compared point
            ' by point below.
            Dim KKResult As ImpedanceKramersKronigTransformation.KramersKronigResults = quasaNia.telnoVan.Impedance.ImpedanceKramersKronigTransformation.GetRealToImagTransformation(data, 1, True)

            Dim Frequencies As New List(Of Double), Re As New List(Of Double), Im As New List(Of Double)
            ' Errors are scaled by the column averages. With a real average of 100, measured 103
            ' and recomputed 100 give 0.03, which passes a tolerance of 0.05. Both errors must be
            ' strictly below Tolerance. A zero average yields infinity or NaN, which drops the
            ' point.
            Dim ReAvg As Double = data(1).Average
            Dim ImgAvg As Double = data(2).Average
            For i = 0 To KKResult.NewRealParts.Count - 1
                Dim ReErr As Double = Math.Abs((data(1)(i) - KKResult.NewRealParts(i)) / ReAvg)
                Dim ImErr As Double = Math.Abs((data(2)(i) - KKResult.NewImagParts(i)) / ImgAvg)
                If ReErr < Tolerance AndAlso ImErr < Tolerance Then
                    Frequencies.Add(data(0)(i))
                    Re.Add(data(1)(i))
                    Im.Add(data(2)(i))
                End If
            Next
            Return New Double()() {Frequencies.ToArray(), Re.ToArray(), Im.ToArray()}

        End Function

        ''' <summary>
        ''' Estimates a series resistor plus constant-phase element from the first
        ''' DeterminationPoints points and refines it with FitLM. It then subtracts the
        ''' constant-phase term from every kept point, optionally trimming leading points first.
        ''' </summary>
        Public Shared Function SubtractPolarization(data As Double()(), DeterminationPoints As Integer, TrimData As Boolean) As Double()()
            DeterminationPoints = Math.Min(DeterminationPoints, data(0).Length)

            If DeterminationPoints < 5 Then
                Return data
            End If

            Dim logF As New List(Of Double), Re As New List(Of Double), Im As New List(Of Double)
            For i As Integer = 0 To DeterminationPoints - 1
                logF.Add(Math.Log10(data(0)(i)))
                Re.Add(data(1)(i))
                Im.Add(-data(2)(i))
            Next
            Dim LinModel(1) As Double
            ' Lines are fitted to -Im against log10 f and against Re. In the formulas below, index
            ' 0 acts as the slope and index 1 as the intercept.
            Fitting.LinearRegression.GetRegression(New Double()() {logF.ToArray(), Im.ToArray()}, LinModel)
            Dim LinModelRe(1) As Double
            Fitting.LinearRegression.GetRegression(New Double()() {Re.ToArray(), Im.ToArray()}, LinModelRe)

            ' Only a negative slope of -Im versus log10 f continues. A zero, positive or NaN slope
            ' returns data unchanged.
            If Not (LinModel(0) < 0) Then
                Return data
            End If

            ' The slope angle in degrees, divided by 90, gives the starting exponent. Slope 1
            ' means 45° and alpha 0.5, with a floor of 0.3.
            Dim alpha As Double = Math.Atan(LinModelRe(0))
            alpha = (alpha / Math.PI * 180) / (0.5 * 180)
            alpha = Math.Max(alpha, 0.3)
            ' Rinf starts where the -Im versus Re line meets the real axis.
            Dim Rinf = -LinModelRe(1) / LinModelRe(0), Q As Double

            Dim cstatq As New telnoVan.WelfordStatsCounter
            For i = 0 To 2
                ' Inverts Im = -1/(2πfQ). For example, f = 1 and Im = -0.1 give about 1.59. Three
                ' points are averaged, which the five-point minimum guarantees.
                Dim val = -1 / (2 * Math.PI * data(0)(i) * data(2)(i))
                cstatq.AddValue(val)
            Next
            Q = cstatq.CurrentMean

            Dim fitdat(2)() As Double
            For i = 0 To 2
                ReDim fitdat(i)(DeterminationPoints - 1)
            Next
            For i = 0 To DeterminationPoints - 1
                For j = 0 To 2
                    fitdat(j)(i) = data(j)(i)
                Next
            Next

            Dim fitter As New Fitting.GeneralFitter.Fitter(fitdat, 1, Nothing, AddressOf RCPEFitFu, {Rinf, Q, alpha}, Nothing, Nothing, 2)
            Dim res = fitter.FitLM(1.0E-20, 100, 0.1)

            Rinf = res.FitParams(0)
            Q = res.FitParams(1)
            alpha = res.FitParams(2)

            Dim f As New List(Of Double), r As New List(Of Double), imOut As New List(Of Double)

            Dim trimInd As Integer = 0
            Dim trimm As Integer = 15
            ' Re-fits -Im against Re over the first j + 1 points (logF now holds Re), for j up to
            ' 14. It trims before the first j whose slope differs from the full fit by more than
            ' 5%: 1.0 against 0.9 gives |1 - 1/0.9| ≈ 0.11. If no j qualifies, nothing is trimmed.
            If TrimData Then
                Dim last = LinModelRe(0)
                For j = 2 To Math.Min(data(0).Count, trimm) - 1
                    logF.Clear()
                    Im.Clear()
                    For k = 0 To j
                        logF.Add(data(1)(k))
                        Im.Add(-data(2)(k))
                    Next
                    Fitting.LinearRegression.GetRegression(New Double()() {logF.ToArray(), Im.ToArray()}, LinModelRe)
                    If Math.Abs(1 - (last / LinModelRe(0))) > 0.05 Then
                        trimInd = j
                        Exit For
                    End If
                Next
            End If


            ' Only 1/((j2πf)^alpha·Q) is subtracted, so Rinf stays in the real part. With alpha =
            ' 1, Q = 1 and 2πf = 1 the term is -j, so the imaginary part rises by 1.
            For i = trimInd To data(0).Count - 1
                Dim refu = 1 / ((New Complex(0, 2 * Math.PI * data(0)(i)) ^ alpha) * Q)
                f.Add(data(0)(i))
                r.Add(data(1)(i) - refu.Real)
                imOut.Add(data(2)(i) - refu.Imaginary)
            Next
            Dim out(2)() As Double
            out(0) = f.ToArray
            out(1) = r.ToArray
            out(2) = imOut.ToArray
            Return out
        End Function


        ''' <summary>
        ''' Residual function for the fitter. x(0) is the frequency and p holds Rinf, Q and alpha. i
        ''' = 0 selects the real part of Rinf + 1/((jω)^alpha·Q) minus y; any other i selects the
        ''' imaginary part.
        ''' </summary>
        Private Shared Function RCPEFitFu(x As Double(), y As Double, i As Integer, p As Double()) As Double
            Dim Rinf As Double = p(0)
            Dim Q As Double = p(1)
            Dim alpha As Double = p(2)

            Dim omega = x(0) * 2 * Math.PI

            Dim cpe = Rinf + 1 / ((New Complex(0, omega) ^ alpha) * Q)
            If i = 0 Then
                Return cpe.Real - y
            Else
                Return cpe.Imaginary - y
            End If
        End Function

        ''' <summary>
        ''' Uses the result's tau and gamma rows and its resistance. Its inductivity is used only
        ''' when UseInductivity is set, otherwise zero. A missing result or an empty frequency row
        ''' returns Nothing.
        ''' </summary>
        Public Shared Function ReproduceSpectrum(SourceSpectrumData As Double()(), Result As DRT.DRTResult) As Double()()
            If Result Is Nothing Then
                Return Nothing
            End If
            With Result
                Dim Tau = .DRTData(0), Gamma = .DRTData(1)
                If SourceSpectrumData?.Length > 0 AndAlso SourceSpectrumData(0)?.Length > 0 Then
                    Return ReproduceSpectrum(SourceSpectrumData(0), Tau, Gamma, .Resistance, If(.UseInductivity, .Inductivity, 0.0))
                End If
            End With
            Return Nothing

        End Function

        ''' <summary>
        ''' Returns Nothing for missing frequencies, missing or unequal tau and gamma lists, or
        ''' fewer than two tau points, which is the minimum for one interval.
        ''' </summary>
        Public Shared Function ReproduceSpectrum(NewFrequencies As IList(Of Double), DRTTau As IList(Of Double), DRTGamma As IList(Of Double), Resistance As Double?, Inductivity As Double?) As Double()()
            If NewFrequencies Is Nothing Then
                Return Nothing
            ElseIf DRTTau Is Nothing OrElse DRTGamma Is Nothing OrElse DRTTau.Count < 2 OrElse DRTTau.Count <> DRTGamma.Count Then
                Return Nothing
            End If

            Dim Frequencies As IList(Of Double) = NewFrequencies

            Dim sorted As Double()() = {DRTTau.ToArray, DRTGamma.ToArray}
            ' Tau and gamma are sorted as a pair of rows, so neighbouring tau values bound each
            ' interval.
            SortAofAofDoubleUp(sorted)
            Dim R As Double() = sorted(0)
            Dim m As Double() = sorted(1)

            Dim reF = New List(Of Double)
            Dim reR = New List(Of Double)
            Dim reX = New List(Of Double)

            For Each F As Double In Frequencies
                Dim Z As New Complex(0, 0)
                ' A trapezoidal sum over ln tau. Each interval becomes an RC element whose
                ' resistance is Δln τ times the mean gamma, with its time constant at the
                ' geometric mean of the two ends. Tau 0.001 and 0.01 with gamma 2 and 4 give r ≈
                ' 2.303·3 ≈ 6.91 and tau ≈ 0.00316. Tau must be positive.
                For i As Integer = 1 To R.Count - 1
                    Dim tauKminus1 As Double = Math.Log(R(i - 1))
                    Dim tauK As Double = Math.Log(R(i))
                    Dim rKminus1 As Double = m(i - 1)
                    Dim rK As Double = m(i)
                    Dim tau As Double = Math.Exp((tauKminus1 + tauK) / 2.0)
                    Dim rZarc As Double = (tauK - tauKminus1) * (rK + rKminus1) / 2.0
                    Z += Zarc(F, rZarc, tau)
                Next

                If Resistance.HasValue Then
                    Z += Resistance.Value
                End If

                If Inductivity.HasValue Then
                    Z += Complex.ImaginaryOne * 2 * Math.PI * F * Inductivity.Value
                End If

                reF.Add(F)
                reR.Add(Z.Real)
                reX.Add(Z.Imaginary)
            Next

            Dim data = {reF.ToArray, reR.ToArray, reX.ToArray}
            SortAofAofDoubleUp(data)
            Return data
        End Function

        ''' <summary>
        ''' One RC element r/(1 + jωτ). At ωτ = 1 it equals r/2 - j·r/2.
        ''' </summary>
        Private Shared Function Zarc(f As Double, r As Double, tau As Double) As Complex
            Return r / (1 + New Complex(0.0, 2 * Math.PI * f * tau))
        End Function
    End Class
End Namespace
