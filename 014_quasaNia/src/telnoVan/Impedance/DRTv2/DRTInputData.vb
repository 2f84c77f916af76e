' Turns raw impedance measurements into the dataset a DRT calculation works on, keeping both the
' untouched input and a processed copy. The shared Create entry point checks every point, drops
' points whose real and imaginary parts are both zero, then works on one list in place. It handles
' duplicate frequencies, sorts by descending frequency, optionally removes low-frequency
' polarization and optionally resamples. Each step reads its switches from DRTSettings, and the
' later steps rely on the descending order set just before them. Non-finite values abort with
' InvalidOperationException.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace telnoVan.Impedance.DRTv2
''' <summary>
''' Pairs two collections. The constructor rejects Nothing for either one, and Create fills both
''' from a single input list.
''' </summary>
Public Class DRTInputData
    Public Sub New(originalData As ImpedanceValueReadOnlyCollection, processedData As ImpedanceValueReadOnlyCollection)
        If originalData Is Nothing Then Throw New ArgumentNullException(NameOf(originalData))
        If processedData Is Nothing Then Throw New ArgumentNullException(NameOf(processedData))
        _OriginalData = originalData
        _ProcessedData = processedData
    End Sub

    Private _OriginalData As ImpedanceValueReadOnlyCollection

    Public ReadOnly Property OriginalData As ImpedanceValueReadOnlyCollection
        Get
            Return _OriginalData
        End Get
    End Property

    Private _ProcessedData As ImpedanceValueReadOnlyCollection

    Public ReadOnly Property ProcessedData As ImpedanceValueReadOnlyCollection
        Get
            Return _ProcessedData
        End Get
    End Property

    ''' <summary>
    ''' Create objects from data
    ''' </summary>
    ''' <param name="input">Data</param>
    ''' <param name="settings">Used settings</param>
    ''' <returns></returns>
    Public Shared Function Create(input As Double()(), settings As DRTSettings) As DRTInputData
        Dim l As New List(Of ImpedanceValue)
        ' Rows 0, 1 and 2 are read as frequency, real and imaginary, in the same argument order
        ' ImpedanceValue gets elsewhere here. Row 0 sets the point count, so rows 1 and 2 must be
        ' at least as long.
        For i = 0 To input(0).Length - 1
            l.Add(New ImpedanceValue(input(0)(i), input(1)(i), input(2)(i)))
        Next
        Return Create(l, settings)

    End Function

    Public Shared Function Create(input As IList(Of ImpedanceValue), settings As DRTSettings) As DRTInputData

        ' At least five points are required here and again after zero points are dropped, which
        ' matches the five lowest-frequency points that polarization removal reads.
        If input Is Nothing OrElse input.Count < 5 Then Throw New InvalidOperationException($"Too few datapoints ({input.Count} < 5).")
        Dim preSanitated As New List(Of ImpedanceValue)
        Dim sanitated As New List(Of ImpedanceValue)

        'loop through data

        For i = 0 To input.Count - 1
            ' A single NaN or infinite value in any field rejects the whole input; the point is
            ' not skipped.
            If Not IsOK(input(i).Real) OrElse Not IsOK(input(i).Imaginary) OrElse Not IsOK(input(i).Frequency) Then Throw New InvalidOperationException("Input data contains invalid datapoints.")

            ' Only points that are exactly zero in both parts are left out of both lists; a point
            ' with one zero part is kept.
            If input(i).Real <> 0 OrElse input(i).Imaginary <> 0 Then
                ' preSanitated is not touched by the later steps, so OriginalData keeps input
                ' order and any duplicate frequencies.
                preSanitated.Add(input(i))
                sanitated.Add(input(i))
            End If
        Next
        If sanitated.Count < 5 Then
            Throw New InvalidOperationException($"Too few non-zero datapoints ({sanitated.Count} < 5).")
        End If

        'sort data (descending)
        ApplyFrequencyRemoval(sanitated, settings)
        ' Sorting after duplicate handling puts averaged points in place too. RemovePolarization
        ' and Interpolate both expect highest frequency first and lowest last.
        sanitated = sanitated.OrderByDescending(Function(d) d.Frequency).ToList


        RemovePolarization(sanitated, settings)

        Interpolate(sanitated, settings)

        Return New DRTInputData(New ImpedanceValueReadOnlyCollection(preSanitated), New ImpedanceValueReadOnlyCollection(sanitated))
    End Function

    ''' <summary>
    ''' Remove datapoints with equal frequencies
    ''' </summary>
    ''' <param name="data">Original data (must not be N due to removal capabilities).</param>
    Private Shared Sub ApplyFrequencyRemoval(data As IList(Of ImpedanceValue), settings As DRTSettings)
        ' Any mode other than the three removal modes leaves the list untouched, duplicates
        ' included.
        Dim removalMode As DuplicateFrequencyTreatment = settings.DuplicateFrequencyTreatment
        If removalMode = DuplicateFrequencyTreatment.RemoveKeepFirst OrElse removalMode = DuplicateFrequencyTreatment.RemoveKeepLast OrElse removalMode = DuplicateFrequencyTreatment.Average Then
            ' Frequencies are grouped after rounding to 13 significant digits. GroupBy keeps
            ' groups in order of first occurrence, so the rebuilt list keeps input order. ToList
            ' materialises the groups before Clear, because the deferred grouping would otherwise
            ' read the emptied list.
            Dim groups = data.GroupBy(Function(dp) dp.Frequency, New FrequencyComparer).ToList
            ' Clearing and refilling means the list passed in must be resizable.
            data.Clear()
            For Each group In groups
                If group.Count = 1 Then
                    'only one datapoint for this frequency
                    data.Add(group(0))
                Else
                    If removalMode = DuplicateFrequencyTreatment.RemoveKeepFirst Then
                        'first
                        data.Add(group(0))
                    ElseIf removalMode = DuplicateFrequencyTreatment.RemoveKeepLast Then
                        ' Last is the latest point in input order, since GroupBy keeps element
                        ' order within each group.
                        data.Add(group.Last)
                    Else
                        'average
                        Dim avgFrequency = group.Average(Function(dp) dp.Frequency)
                        Dim avgReal = group.Average(Function(dp) dp.Real)
                        Dim avgImag = group.Average(Function(dp) dp.Imaginary)
                        data.Add(New ImpedanceValue(avgFrequency, avgReal, avgImag))
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Estimates a resistor plus constant-phase-element tail from the lowest-frequency points and
    ''' refines it with a bounded nonlinear fit. It then subtracts the CPE impedance from every kept
    ''' point. It needs descending order, reads the lowest frequencies from the end of the list, and
    ''' rewrites the list in place.
    ''' </summary>
    Private Shared Sub RemovePolarization(sortedData As IList(Of ImpedanceValue), settings As DRTSettings)
        'remove polarization
        'Using discover-the-rc-element.pdf
        If settings.PolarizationRemoval = PolarizationRemovalMode.DoNothing Then Return 'skip, if not requested
        Dim nSetsOrig As Integer = sortedData.Count

        ' With fewer than five points the list stays as it was and no error is raised. Because of
        ' this check, nSetsTmp below is always 5.
        If nSetsOrig < 5 Then
            Debug.Print($"Pol. Removal: There are too few datapoints to perform the removal ({nSetsOrig}).")
            Return
        End If

        'Use lowest frequencies
        Dim nSetsTmp As Integer = Math.Min(5, nSetsOrig)

        Dim tmpDatLogF As New List(Of Double)
        Dim tmpDatRe As New List(Of Double)
        Dim tmpDatIm As New List(Of Double)
        'get data at lowest frequencies
        For i = 0 To nSetsTmp - 1
            ' Counting back from the end picks the five lowest frequencies, lowest first.
            ' Imaginary parts are negated so a capacitive tail gives positive values.
            Dim dp = sortedData(nSetsOrig - i - 1)
            tmpDatLogF.Add(Math.Log10(dp.Frequency))
            tmpDatRe.Add(dp.Real)
            tmpDatIm.Add(-dp.Imaginary)
        Next

        Dim minIm As Double = sortedData.Select(Function(d) d.Imaginary).Min
        Dim meanIm As Double = tmpDatIm.Average
        ' Skips removal in three cases: the low-frequency mean of -Im is negative, no point
        ' anywhere has a negative imaginary part, or that mean is under 0.1% of the most negative
        ' imaginary value. For example, a mean of 0.005 against minIm -10 gives a ratio of 0.0005.
        If meanIm < 0 OrElse minIm > 0 OrElse (-meanIm / minIm) < 0.001 Then
            Return 'Data is capacitive
        End If

        Dim regParamsLogFIm As Double() = New Double(1) {}
        ' Two straight-line fits on the same five points: -Im against log10 frequency, and -Im
        ' against the real part. Element 0 is used as the slope and element 1 as the intercept
        ' below.
        quasaNia.telnoVan.Fitting.LinearRegression.GetRegression({tmpDatLogF.ToArray(), tmpDatIm.ToArray()}, regParamsLogFIm)
        Dim regParamsReIm As Double() = New Double(1) {}
        quasaNia.telnoVan.Fitting.LinearRegression.GetRegression({tmpDatRe.ToArray(), tmpDatIm.ToArray()}, regParamsReIm)


        'calculate parameters
        Dim alpha As Double = Math.Atan(regParamsReIm(0))
        ' Converts the slope angle into a fraction of 90 degrees: a slope of 1 gives 45 degrees
        ' and alpha 0.5, and a near-vertical line approaches 1. Below 0.15 the method stops;
        ' values from 0.15 to 0.3 are raised to 0.3 as the starting guess.
        alpha = alpha / Math.PI * 180 / 90
        If alpha < 0.15 Then
            Debug.Print($"Pol. Removal: Alpha value too low ({alpha}).")
            Return
        End If
        alpha = Math.Max(alpha, 0.3)
        ' The real-axis crossing of the fitted line, where -Im is 0. For example, slope 1 and
        ' intercept -10 give offsetR 10.
        Dim offsetR As Double = -regParamsReIm(1) / regParamsReIm(0)
        Dim QCPE As Double
        'calculate initial QCPE: Average Q(CPE)
        'use only the last three datapoints
        Dim welfordCounter As New WelfordStatsCounter
        For i = 0 To 2
            Dim dp = sortedData(nSetsOrig - i - 1)
            ' Treats each imaginary part as a capacitor, Im = -1/(2πfQ), and solves for Q. The
            ' three lowest frequencies are averaged with a Welford running mean.
            Dim tmpQ As Double = -1 / (2 * Math.PI * dp.Frequency * dp.Imaginary)
            welfordCounter.AddValue(tmpQ)
        Next
        QCPE = welfordCounter.CurrentMean

        'improve estimation using nonlinear least-square fitting
        Dim newData(2)() As Double
        'get only the lowest n datapoints. Other ones do not interest slope of polarization
        For i = 0 To 2
            newData(i) = New Double(nSetsTmp - 1) {}
        Next

        ' Fitting rows of frequency, real and imaginary values for the five lowest points, lowest
        ' frequency first.
        For i2 = 0 To nSetsTmp - 1
            Dim dp = sortedData(nSetsOrig - i2 - 1)
            newData(0)(i2) = dp.Frequency 'freq
            newData(1)(i2) = dp.Real 're
            newData(2)(i2) = dp.Imaginary 'Im
        Next

        Dim chain As EquivalentCircuitv2.clsChainProvider = New EquivalentCircuitv2.clsChainProvider
        chain.ChainFromString("RP")

        Const rCPE_MIN = 0
        Const qCPE_min = 0.000000000000001
        Const aCPE_min = 0.15
        Const rCPE_MAX = 10 ^ 15
        Const qCPE_max = 10 ^ 15
        Const aCPE_max = 1
        Dim lowerBounds() As Double = {rCPE_MIN, qCPE_min, aCPE_min}
        Dim upperbounds() As Double = {rCPE_MAX, qCPE_max, aCPE_max}
        ' The fit starts from offsetR, QCPE and alpha, uses RCPEFitFu as the model and keeps each
        ' parameter within the bounds above. The fitted values then replace all three estimates.
        Dim nonLinLSfitter As New quasaNia.telnoVan.Fitting.GeneralFitter.Fitter(newData, 1, Nothing, AddressOf RCPEFitFu, {offsetR, QCPE, alpha}, Nothing, {lowerBounds, upperbounds}, 2)
        Dim fitResult As quasaNia.telnoVan.Fitting.GeneralFitter.FitResult = nonLinLSfitter.FitLM(1.0E-20, 100, 0.1)
        offsetR = fitResult.FitParams(0)
        QCPE = fitResult.FitParams(1)
        alpha = fitResult.FitParams(2)

        Dim corrStartIndex As Integer = 0
        Const corrStartIndexMax As Integer = 15
        If settings.PolarizationRemoval = PolarizationRemovalMode.SubtractAndTrim Then
            'steeply rising slope at low frequencies (typical for steep inductive behaviour or due to onset of oxygen evolution at water splitting cells)
            'find out on which point to start the removal of CPE (override built-in start point value - this contradicts literature, but removes much disturbances at the marginal difference in between real and img values at low frequencies)

            'use the initial slope of the data
            'find out where the linear regression slope starts to rise a little ( more than 5%) compared to the straight section
            'call this one the starting point elseway use default point
            Dim slopeDatRe As Double = regParamsReIm(0)
            ' Grows a window of the lowest-frequency points from 3 points up to at most 15 and
            ' refits -Im against the real part each time. The first window whose slope differs by
            ' more than 5% from the five-point slope sets corrStartIndex; for example, 1.0 against
            ' 1.08 triggers. If no window differs, nothing is trimmed.
            For i = 2 To Math.Min(nSetsOrig, corrStartIndexMax) - 1
                tmpDatLogF.Clear()
                tmpDatIm.Clear()

                'get new data
                For i2 = 0 To i
                    Dim dp = sortedData(nSetsOrig - i2 - 1)
                    ' tmpDatLogF is reused here for real parts, not log frequency.
                    tmpDatLogF.Add(dp.Real)
                    tmpDatIm.Add(-dp.Imaginary)
                Next

                ' offsetR and slopeDatRe were read before this call overwrites regParamsReIm.
                quasaNia.telnoVan.Fitting.LinearRegression.GetRegression({tmpDatLogF.ToArray(), tmpDatIm.ToArray()}, regParamsReIm)
                If Math.Abs(1 - slopeDatRe / regParamsReIm(0)) > 0.05 Then
                    corrStartIndex = i
                    Exit For
                End If
            Next
        End If

        Dim correctedData As New List(Of ImpedanceValue)
        ' i counts up from the lowest frequency, so starting at corrStartIndex drops that many
        ' lowest-frequency points. Each remaining point has the fitted CPE impedance 1/((jω)^α Q)
        ' subtracted, while the fitted R is not subtracted.
        For i = corrStartIndex To nSetsOrig - 1
            Dim dp = sortedData(nSetsOrig - i - 1)
            Dim cp As Complex = 1 / ((New Complex(0, 2 * Math.PI * dp.Frequency) ^ alpha) * QCPE)
            Dim newValRe As Double = dp.Real - cp.Real
            Dim newValIm As Double = dp.Imaginary - cp.Imaginary
            If Not IsOK(newValRe) OrElse Not IsOK(newValIm) Then Throw New InvalidOperationException("Pol. Removal: Corrected values contain invalid values.")
            correctedData.Add(New ImpedanceValue(dp.Frequency, newValRe, newValIm))
        Next


        'sort data as before (descending)
        Dim sortedData2 = correctedData.OrderByDescending(Function(d) d.Frequency)

        'save
        sortedData.Clear()
        For Each dp In sortedData2
            sortedData.Add(dp)
        Next
    End Sub

    ''' <summary>
    ''' Replaces the list with InterpolationAmount points spaced evenly in log10 frequency between
    ''' the original extremes. The values come from Akima splines of the real and imaginary parts
    ''' over log10 frequency.
    ''' </summary>
    Private Shared Sub Interpolate(sortedData As IList(Of ImpedanceValue), settings As DRTSettings)
        'interpolate data
        If settings.InterpolateData = False Then Return
        ' An amount of 5 or less, or fewer than 3 points, leaves the data unchanged without error.
        If settings.InterpolationAmount <= 5 Then
            Debug.Print($"Interpolation: Can't interpolate to less than 5 points ({settings.InterpolationAmount}).")
            Return
        End If
        If sortedData.Count < 3 Then
            'mimimum 3 points (to interpolate)
            Debug.Print($"Interpolation: Too few datapoints to perform interpolation ({sortedData.Count}).")
            Return
        End If

        Dim freqs As Double() = sortedData.Select(Function(d) Math.Log10(d.Frequency)).ToArray
        Dim Res As Double() = sortedData.Select(Function(d) d.Real).ToArray
        Dim ims As Double() = sortedData.Select(Function(d) d.Imaginary).ToArray
        Dim freqsMin As Double
        Dim interpolationStepSize As Double
        Dim akimaRe As alglib.spline1dinterpolant = Nothing
        Dim akimaIm As alglib.spline1dinterpolant = Nothing
        Try
            alglib.spline1dbuildakima(freqs, Res, akimaRe)
            alglib.spline1dbuildakima(freqs, ims, akimaIm)
        Catch ex As alglib.alglibexception
            Throw New InvalidOperationException($"Failed to build splines during interpolation: {ex.Message}", ex)
        End Try

        freqsMin = Math.Log10(sortedData.Min(Function(d) d.Frequency))
        Dim freqsMax = Math.Log10(sortedData.Max(Function(d) d.Frequency))

        sortedData.Clear()

        ' For example, 1 Hz to 100 kHz with 6 points gives a log range of 0 to 5 and a step of 1.
        ' The points fall at 1e5, 1e4 and so on down to 1 Hz, highest first, so descending order
        ' is kept.
        interpolationStepSize = (freqsMax - freqsMin) / (settings.InterpolationAmount - 1)

        For i = 0 To settings.InterpolationAmount - 1
            Dim frequecy As Double = freqsMax - i * interpolationStepSize
            ' The last point is pinned to the minimum so that rounding in i times the step does
            ' not shift the lowest frequency.
            If i = settings.InterpolationAmount - 1 Then
                frequecy = freqsMin
            End If

            Dim intResult As Double
            Dim intResultIm As Double
            Try
                intResult = alglib.spline1dcalc(akimaRe, frequecy)
                intResultIm = alglib.spline1dcalc(akimaIm, frequecy)
            Catch ex As alglib.alglibexception
                Throw New InvalidOperationException($"Failed to calculate spline values during interpolation: {ex.Message}", ex)
            End Try

            If Not IsOK(intResult) OrElse Not IsOK(intResultIm) Then Throw New InvalidOperationException("Interpolated values contain invalid values.")
            ' The spline works in log10 space, so the frequency is converted back with 10 ^ value.
            sortedData.Add(New ImpedanceValue(10 ^ frequecy, intResult, intResultIm))
        Next
    End Sub

    ''' <summary>
    ''' Compare two datapoints
    ''' </summary>
    Private Class FrequencyEqualityComparer
        Implements IEqualityComparer(Of ImpedanceValue)

        Public Function Equals1(x As ImpedanceValue, y As ImpedanceValue) As Boolean Implements IEqualityComparer(Of ImpedanceValue).Equals
            Return x.Frequency = y.Frequency
        End Function

        Public Function GetHashCode1(obj As ImpedanceValue) As Integer Implements IEqualityComparer(Of ImpedanceValue).GetHashCode
            Return obj.Frequency.GetHashCode
        End Function
    End Class

    ''' <summary>
    ''' Faster comparison of equal frequencies
    ''' </summary>
    ''' <remarks></remarks>
    Private Class FrequencyComparer
        Implements IEqualityComparer(Of Double)

        ''' <summary>
        ''' Rounding both values to 13 significant digits makes doubles that differ only in later
        ''' digits equal. The hash uses the same rounded value, so equal keys always share a hash.
        ''' </summary>
        Public Function Equals1(x As Double, y As Double) As Boolean Implements IEqualityComparer(Of Double).Equals
            Return quasaNia.GeneralTools.modGeneralTools.RoundSignificant2(x, 13) = quasaNia.GeneralTools.modGeneralTools.RoundSignificant2(y, 13)
        End Function

        Public Function GetHashCode1(obj As Double) As Integer Implements IEqualityComparer(Of Double).GetHashCode
            Return quasaNia.GeneralTools.modGeneralTools.RoundSignificant2(obj, 13).GetHashCode
        End Function
    End Class

    ''' <summary>
    ''' <paramref name="x">Frequency as 1-element array</paramref>
    ''' <paramref name="p">parameters as 3-element array</paramref>
    ''' </summary>
    Private Shared Function RCPEFitFu(x As Double(), y As Double, i As Integer, p As Double()) As Double 'R + 1/(Q(prilarix)^a)
        'p(0)=R, p(1)=Q, p(2)=a
        Dim R As Double = p(0)
        Dim Q As Double = p(1)
        Dim a As Double = p(2)
        Dim f As Double = x(0)
        Dim w As Double = f * 2 * Math.PI
        ' Model impedance is R + 1/((jω)^a Q) with ω = 2πf. It returns the real-part residual when
        ' i is 0 and the imaginary-part residual otherwise; e.g. R 10, Q 1, a 1 at ω 1 gives 10 -
        ' 1j.
        Dim res = R + 1 / ((New Complex(0, w) ^ a) * Q)
        If i = 0 Then
            'real part
            Return res.Real - y
        Else
            Return res.Imaginary - y
        End If
    End Function

    Private Shared Function IsOK(d As Double) As Boolean
        ' True only for finite values. It guards the input, the corrected values and the
        ' interpolated values.
        Return Not Double.IsNaN(d) AndAlso Not Double.IsInfinity(d)
    End Function
End Class
End Namespace
