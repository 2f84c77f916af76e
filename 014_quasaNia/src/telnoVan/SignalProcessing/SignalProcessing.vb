' Provides Fourier tools for evenly sampled real or complex data, plus a peak search for sampled
' curves. FourierTransform offers a direct O(N²) DFT for any length and a recursive radix-2 FFT
' that rejects lengths that are not powers of two; PadData zero-fills data so it can be fed to the
' FFT. GetFrequency and GetFrequencyBin map between bin indices and frequencies using the sample
' spacing. Forward transforms are unscaled and the inverses divide by the point count, so an
' inverse after a forward returns the input up to rounding. The 2D versions run 1D transforms
' along the first index, then along the second, and can read one colour channel of a Bitmap.
' PeakFinder repeatedly takes the point at maxIndex, walks outward while the slope still falls
' away from it, records the peak and removes that span, stopping once the lists are empty or that
' point lies below the threshold.
Namespace telnoVan.SignalProcessing
    Public Class FourierTransform

#Region "Discrete Fourier Transform (slow)"

        ''' <summary>
        ''' Returns Statistics.StdDev of the gaps between consecutive times divided by the mean gap.
        ''' Evenly spaced times such as 0, 0.5, 1.0 give gaps 0.5 and 0.5 and a result of zero.
        ''' Fewer than two times leave the gap list empty.
        ''' </summary>
        Public Shared Function GetTimeSpacingError(Times As IEnumerable(Of Double)) As Double
            Dim deltaT As New List(Of Double)
            For i = 1 To Times.Count - 1
                deltaT.Add(Times(i) - Times(i - 1))
            Next
            Return Statistics.StdDev(deltaT) / deltaT.Average
        End Function

        ''' <summary>
        ''' x And (x - 1) clears the lowest set bit, so the result is zero only when a single bit
        ''' was set. For example, 8 (1000) And 7 (0111) is 0, giving True, while 12 (1100) And 11
        ''' (1011) is 8, giving False. Zero is excluded explicitly because 0 And -1 is also 0.
        ''' </summary>
        Public Shared Function IsPowerOfTwo(ByVal x As Int32) As Boolean
            Return (x <> 0) AndAlso ((x And (x - 1)) = 0)
        End Function

        ''' <summary>
        ''' Each value becomes the real part of a complex number with a zero imaginary part, the
        ''' form every transform below works on.
        ''' </summary>
        Public Shared Function ToComplex(Data As Double()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Return Data.Select(Function(d) New quasaNia.telnoVan.ComplexNumbers.Complex(d, 0)).ToArray
        End Function

        ''' <summary>
        ''' The result has the same bounds as the input, so element (x, y) maps to (x, y).
        ''' </summary>
        Public Shared Function ToComplex(Data As Double(,)) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            Dim complexData(Data.GetUpperBound(0), Data.GetUpperBound(1)) As quasaNia.telnoVan.ComplexNumbers.Complex
            For x = 0 To Data.GetUpperBound(0)
                For y = 0 To Data.GetUpperBound(1)
                    complexData(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(Data(x, y), 0)
                Next
            Next
            Return complexData
        End Function

        Public Shared Function PadData(Data As Double()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Return PadData(ToComplex(Data))
        End Function

        ''' <summary>
        ''' Returns a new array holding the input followed by zeros up to the next power of two; a
        ''' length that already is one is kept. For 5 points the loop tries 2, 4 and 8 and stops at
        ''' 8, so three zeros are appended. An empty input is not a power of two, so it comes back
        ''' as two zeros.
        ''' </summary>
        Public Shared Function PadData(Data As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Dim newLength As Int32 = Data.Count
            If Not IsPowerOfTwo(newLength) Then
                Dim nPow As Int32 = 0
                Do
                    nPow += 1
                Loop Until 2 ^ nPow > newLength
                ' 2 ^ nPow is a Double in Visual Basic, hence the CInt.
                newLength = CInt(2 ^ nPow)
            End If

            Dim newData As New List(Of quasaNia.telnoVan.ComplexNumbers.Complex)
            For i As Int32 = 0 To Data.Count - 1
                newData.Add(Data(i))
            Next
            If newData.Count < newLength Then
                Do
                    newData.Add(New quasaNia.telnoVan.ComplexNumbers.Complex(0, 0))
                Loop While newData.Count < newLength
            End If
            Return newData.ToArray
        End Function

        ''' <summary>
        ''' Derives the sample spacing as the span of the times divided by the number of gaps, which
        ''' assumes even spacing. For example, 8 times from 0 to 0.7 give dt = 0.7 / 7 = 0.1.
        ''' </summary>
        Public Shared Function GetFrequency(BinIndex As Int32, Times As Double()) As Double
            Dim nTimes As Int32 = Times.Count
            Dim dt As Double = (Times.Max - Times.Min) / (nTimes - 1)
            Return GetFrequency(BinIndex, dt, nTimes)
        End Function

        ''' <summary>
        ''' Bins above half the count are the mirrored negative-frequency half of the spectrum, so
        ''' they are folded back and the absolute frequency is returned. With dt = 0.1 and 8 points,
        ''' bin 3 gives 3 / 0.8 = 3.75, bin 6 folds to 2 and gives 2.5, and bin 4 stays as the
        ''' highest frequency, 5.
        ''' </summary>
        Public Shared Function GetFrequency(BinIndex As Int32, TimeStepping As Double, nTimes As Int32) As Double
            Dim dt As Double = TimeStepping
            ' CInt rounds halves to even, so for 5 points the fold threshold is 2 and for 7 points
            ' it is 4.
            If BinIndex > CInt(nTimes / 2) Then BinIndex = nTimes - BinIndex
            Return BinIndex / (dt * nTimes)
        End Function

        ''' <summary>
        ''' Inverse of the unfolded mapping: the frequency times dt times the count, rounded by CInt
        ''' to the nearest bin. With dt = 0.1 and 8 points, 2.5 gives bin 2; no mirrored index is
        ''' produced.
        ''' </summary>
        Public Shared Function GetFrequencyBin(Frequency As Double, Times As Double()) As Int32
            Dim nTimes As Int32 = Times.Count
            Dim dt As Double = (Times.Max - Times.Min) / (nTimes - 1)
            Return CInt(Frequency * dt * Times.Count)
        End Function

        ''' <summary>
        ''' Discrete Fourier Transform
        ''' </summary>
        Public Shared Function DFT(Data As Double()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Return DFT(ToComplex(Data))
        End Function

        ''' <summary>
        ''' Discrete Fourier Transform
        ''' </summary>
        Public Shared Function DFT(Data As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Dim fk(Data.Count - 1) As quasaNia.telnoVan.ComplexNumbers.Complex
            ' This equals -2πi/N, the forward kernel. The direct double sum
            ' costs O(N²), and the result is not normalised.
            Dim ShiftFactor As quasaNia.telnoVan.ComplexNumbers.Complex = (-2 * Math.PI * quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne / Data.Count)

            ' Each output bin k sums every input sample weighted by exp(-2πi k j / N). Bin 0 is
            ' therefore the plain sum of the data, so [1, 2, 3, 4] gives 10 there.
            For k As Int32 = 0 To Data.Count - 1
                Dim sum As New quasaNia.telnoVan.ComplexNumbers.Complex(0, 0)
                For j As Int32 = 0 To Data.Count - 1
                    sum = sum + Data(j) * quasaNia.telnoVan.ComplexNumbers.Complex.Exp(ShiftFactor * k * j)
                Next
                fk(k) = sum
            Next
            Return fk
        End Function

        ''' <summary>
        ''' Inverse Discrete Fourier Transform
        ''' </summary>
        Public Shared Function iDFT(Data As Double()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Return iDFT(ToComplex(Data))
        End Function

        ''' <summary>
        ''' Inverse Discrete Fourier Transform
        ''' </summary>
        Public Shared Function iDFT(Data As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            ' Uses the same double sum as DFT, with the kernel's sign flipped to +2πi/N. The
            ' division by the count below is the normalisation DFT leaves out, so iDFT(DFT(x))
            ' returns x up to rounding.
            Dim fk(Data.Count - 1) As quasaNia.telnoVan.ComplexNumbers.Complex
            Dim nTotal As Int32 = Data.Count
            Dim ShiftFactor As quasaNia.telnoVan.ComplexNumbers.Complex = (2 * Math.PI * quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne / nTotal)

            For k As Int32 = 0 To Data.Count - 1
                Dim sum As New quasaNia.telnoVan.ComplexNumbers.Complex(0, 0)
                For j As Int32 = 0 To Data.Count - 1
                    sum = sum + Data(j) * quasaNia.telnoVan.ComplexNumbers.Complex.Exp(ShiftFactor * k * j)
                Next
                fk(k) = sum / nTotal
            Next
            Return fk
        End Function

#End Region

#Region "Fast Fourier Transform (radix-2)"

        ''' <summary>
        ''' Recursive radix-2 step: splits f into even- and odd-indexed samples, transforms each
        ''' half and combines them with twiddle factors. FFT checks once that n is a power of two,
        ''' and halving keeps every deeper n a power of two down to 1. At n = 1 the single sample is
        ''' its own transform, and the same array object is returned.
        ''' </summary>
        Private Shared Function doFFT(n As Int32, f As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            If n = 1 Then
                Return f
            End If
            Dim nMiddle As Int32 = CInt(0.5 * n)
            ' Visual Basic array sizes give the upper index, so each half holds nMiddle + 1 slots.
            ' The last slot is never filled or read, which is why n, not the array length, is
            ' passed down and sets the butterfly loop.
            Dim fe As quasaNia.telnoVan.ComplexNumbers.Complex() = New quasaNia.telnoVan.ComplexNumbers.Complex(nMiddle) {}
            Dim fo As quasaNia.telnoVan.ComplexNumbers.Complex() = New quasaNia.telnoVan.ComplexNumbers.Complex(nMiddle) {}
            Dim m As Int32 = 0
            ' Walks the input in pairs, so sample 2m goes to fe(m) and sample 2m + 1 to fo(m).
            ' Stopping at f.Count - 2 also keeps the spare trailing slot of a half passed down
            ' from the parent out of the pairs.
            For l As Int32 = 0 To f.Count - 2 Step 2
                fe(m) = f(l)
                fo(m) = f(l + 1)
                m += 1
            Next
            Dim FeResult As quasaNia.telnoVan.ComplexNumbers.Complex() = doFFT(nMiddle, fe)
            Dim FoResult As quasaNia.telnoVan.ComplexNumbers.Complex() = doFFT(nMiddle, fo)
            Dim Fk As quasaNia.telnoVan.ComplexNumbers.Complex() = New quasaNia.telnoVan.ComplexNumbers.Complex(n - 1) {}

            Dim DeltaOmega_N As quasaNia.telnoVan.ComplexNumbers.Complex = (-2 * Math.PI * quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne / n)
            ' Butterfly step: exp(-2πi(i + n/2)/n) equals minus exp(-2πi i/n), so one product
            ' serves both output i and output i + n/2. For n = 2 and input [a, b], this gives [a +
            ' b, a - b].
            For i As Int32 = 0 To nMiddle - 1
                Dim Fo_Omega As quasaNia.telnoVan.ComplexNumbers.Complex = FoResult(i) * quasaNia.telnoVan.ComplexNumbers.Complex.Exp(DeltaOmega_N * i)
                Fk(i) = FeResult(i) + Fo_Omega
                Fk(i + nMiddle) = FeResult(i) - Fo_Omega
            Next
            Return Fk
        End Function

        Public Shared Function FFT(Data As Double()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Return FFT(ToComplex(Data))
        End Function

        Public Shared Function FFT(Data As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            'Check, if the length of the data is a power of 2
            If Not IsPowerOfTwo(Data.Count) Then Throw New ArgumentException("The number of points has to be a power of 2.")
            ' The output is not scaled; only the inverse divides by the count.
            Return doFFT(Data.Count, Data)
        End Function

        ''' <summary>
        ''' Mirrors doFFT with the twiddle sign flipped to +2πi/n and no scaling at any level; the
        ''' division by the count is applied once, in iFFT.
        ''' </summary>
        Private Shared Function doiFFT(n As Int32, f As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            If n = 1 Then
                Return f
            End If
            Dim nMiddle As Int32 = CInt(0.5 * n)
            Dim fe As quasaNia.telnoVan.ComplexNumbers.Complex() = New quasaNia.telnoVan.ComplexNumbers.Complex(nMiddle) {}
            Dim fo As quasaNia.telnoVan.ComplexNumbers.Complex() = New quasaNia.telnoVan.ComplexNumbers.Complex(nMiddle) {}
            Dim m As Int32 = 0
            For l As Int32 = 0 To f.Count - 2 Step 2
                fe(m) = f(l)
                fo(m) = f(l + 1)
                m += 1
            Next
            Dim FeResult As quasaNia.telnoVan.ComplexNumbers.Complex() = doiFFT(nMiddle, fe)
            Dim FoResult As quasaNia.telnoVan.ComplexNumbers.Complex() = doiFFT(nMiddle, fo)
            Dim Fk As quasaNia.telnoVan.ComplexNumbers.Complex() = New quasaNia.telnoVan.ComplexNumbers.Complex(n - 1) {}

            Dim DeltaOmega_N As quasaNia.telnoVan.ComplexNumbers.Complex = (2 * Math.PI * quasaNia.telnoVan.ComplexNumbers.Complex.ImaginaryOne / n)
            For i As Int32 = 0 To nMiddle - 1
                Dim Fo_Omega As quasaNia.telnoVan.ComplexNumbers.Complex = FoResult(i) * quasaNia.telnoVan.ComplexNumbers.Complex.Exp(DeltaOmega_N * i)
                Fk(i) = FeResult(i) + Fo_Omega
                Fk(i + nMiddle) = FeResult(i) - Fo_Omega
            Next
            Return Fk
        End Function

        Public Shared Function iFFT(Data As Double()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            Return iFFT(ToComplex(Data))
        End Function

        Public Shared Function iFFT(Data As quasaNia.telnoVan.ComplexNumbers.Complex()) As quasaNia.telnoVan.ComplexNumbers.Complex()
            'Check, if the length of the data is a power of 2
            If Not IsPowerOfTwo(Data.Count) Then Throw New ArgumentException("The number of points has to be a power of 2.")
            Dim iFFTData As quasaNia.telnoVan.ComplexNumbers.Complex() = doiFFT(Data.Count, Data)
            Dim n As Int32 = Data.Count
            ' doiFFT returns unscaled sums, so for example [a + b, a - b] becomes [2a, 2b], and
            ' dividing each part by n gives [a, b] back. For a single point, doiFFT returns the
            ' caller's own array, so that array is overwritten here, with unchanged values since n
            ' is 1.
            For i As Int32 = 0 To iFFTData.Count - 1
                iFFTData(i) = New quasaNia.telnoVan.ComplexNumbers.Complex(iFFTData(i).Real / n, iFFTData(i).Imaginary / n)
            Next
            Return iFFTData
        End Function

        Public Shared Function FFT2D(Data As Double(,)) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            Return FFT2D(ToComplex(Data))
        End Function

        ''' <summary>
        ''' Relies on separability: a 2D transform equals 1D transforms along the first index for
        ''' every second index, then along the second index for every first index. No scaling is
        ''' applied.
        ''' </summary>
        Public Shared Function FFT2D(Data As quasaNia.telnoVan.ComplexNumbers.Complex(,)) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            Dim nx As Int32 = Data.GetUpperBound(0) + 1
            Dim ny As Int32 = Data.GetUpperBound(1) + 1
            'Check, if the length of the data is a power of 2
            If Not IsPowerOfTwo(nx) OrElse Not IsPowerOfTwo(ny) Then Throw New ArgumentException("The number of points in each dimension has to be a power of 2.")

            'First transform all rows
            Dim FData(nx - 1, ny - 1) As quasaNia.telnoVan.ComplexNumbers.Complex
            ' Each pass copies one line of constant y, transforms it along x and writes it into
            ' FData, which then feeds the second pass.
            For y As Int32 = 0 To ny - 1
                Dim fRow As New List(Of quasaNia.telnoVan.ComplexNumbers.Complex)

                For x = 0 To nx - 1
                    fRow.Add(Data(x, y))
                Next

                Dim fRowFFT As quasaNia.telnoVan.ComplexNumbers.Complex() = FFT(fRow.ToArray)

                For x = 0 To nx - 1
                    FData(x, y) = fRowFFT(x)
                Next
            Next
            'Second transform all columns
            For x = 0 To nx - 1
                ' Columns are read from FData, not Data, so each one already holds the
                ' x-transformed values.
                Dim fCol As New List(Of quasaNia.telnoVan.ComplexNumbers.Complex)

                For y = 0 To ny - 1
                    fCol.Add(FData(x, y))
                Next

                Dim fColFFT As quasaNia.telnoVan.ComplexNumbers.Complex() = FFT(fCol.ToArray)

                For y = 0 To ny - 1
                    FData(x, y) = fColFFT(y)
                Next
            Next

            Return FData
        End Function

        ''' <summary>
        ''' Loads one colour channel as real values from 0 to 255, indexed (x, y) so that the first
        ''' dimension is the width, then runs the 2D FFT on them. Each named enChannel member has
        ''' its own Case.
        ''' </summary>
        Public Shared Function FFT2D(Image As Bitmap, Channel As enChannel) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            'Check, if the length of the data is a power of 2
            If Not IsPowerOfTwo(Image.Width) OrElse Not IsPowerOfTwo(Image.Height) Then Throw New ArgumentException("The x and y dimensions have to be a power of 2.")
            Dim Data(Image.Width - 1, Image.Height - 1) As quasaNia.telnoVan.ComplexNumbers.Complex
            Dim PixMan As New quasaNia.ImageProcessing.PixelManipulator(Image)
            For x = 0 To Image.Width - 1
                For y As Int32 = 0 To Image.Height - 1
                    Dim pix As System.Drawing.Color = PixMan(x, y).Color
                    Select Case Channel
                        Case enChannel.Red
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.R, 0)
                        Case enChannel.Green
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.G, 0)
                        Case enChannel.Blue
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.B, 0)
                        Case enChannel.Alpha
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.A, 0)
                    End Select
                Next
            Next
            Return FFT2D(Data)
        End Function

        Public Shared Function iFFT2D(Data As Double(,)) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            Return iFFT2D(ToComplex(Data))
        End Function

        ''' <summary>
        ''' Runs the same two passes as FFT2D, but with iFFT. Because each line transform divides by
        ''' its own length, the total division is nx times ny; for example, 4 by 2 data is divided
        ''' by 4 in the first pass and by 2 in the second, 8 in all.
        ''' </summary>
        Public Shared Function iFFT2D(Data As quasaNia.telnoVan.ComplexNumbers.Complex(,)) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            Dim nx As Int32 = Data.GetUpperBound(0) + 1
            Dim ny As Int32 = Data.GetUpperBound(1) + 1
            'Check, if the length of the data is a power of 2
            If Not IsPowerOfTwo(nx) OrElse Not IsPowerOfTwo(ny) Then Throw New ArgumentException("The number of points in each dimension has to be a power of 2.")

            'First transform all rows
            Dim FData(nx - 1, ny - 1) As quasaNia.telnoVan.ComplexNumbers.Complex
            For y As Int32 = 0 To ny - 1
                Dim fRow As New List(Of quasaNia.telnoVan.ComplexNumbers.Complex)

                For x = 0 To nx - 1
                    fRow.Add(Data(x, y))
                Next

                Dim fRowFFT As quasaNia.telnoVan.ComplexNumbers.Complex() = iFFT(fRow.ToArray)

                For x = 0 To nx - 1
                    FData(x, y) = fRowFFT(x)
                Next
            Next
            'Second transform all columns
            For x = 0 To nx - 1
                Dim fCol As New List(Of quasaNia.telnoVan.ComplexNumbers.Complex)

                For y = 0 To ny - 1
                    fCol.Add(FData(x, y))
                Next

                Dim fColFFT As quasaNia.telnoVan.ComplexNumbers.Complex() = iFFT(fCol.ToArray)

                For y = 0 To ny - 1
                    FData(x, y) = fColFFT(y)
                Next
            Next
            Return FData
        End Function

        ''' <summary>
        ''' Applies the inverse directly to raw channel values, with the same (x, y) layout and size
        ''' check as the forward image overload.
        ''' </summary>
        Public Shared Function iFFT2D(Image As Bitmap, Channel As enChannel) As quasaNia.telnoVan.ComplexNumbers.Complex(,)
            'Check, if the length of the data is a power of 2
            If Not IsPowerOfTwo(Image.Width) OrElse Not IsPowerOfTwo(Image.Height) Then Throw New ArgumentException("The x and y dimensions have to be a power of 2.")
            Dim Data(Image.Width - 1, Image.Height - 1) As quasaNia.telnoVan.ComplexNumbers.Complex
            Dim PixMan As New quasaNia.ImageProcessing.PixelManipulator(Image)
            For x = 0 To Image.Width - 1
                For y As Int32 = 0 To Image.Height - 1
                    Dim pix As System.Drawing.Color = PixMan(x, y).Color
                    Select Case Channel
                        Case enChannel.Red
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.R, 0)
                        Case enChannel.Green
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.G, 0)
                        Case enChannel.Blue
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.B, 0)
                        Case enChannel.Alpha
                            Data(x, y) = New quasaNia.telnoVan.ComplexNumbers.Complex(pix.A, 0)
                    End Select
                Next
            Next
            Return iFFT2D(Data)
        End Function

        ''' <summary>
        ''' Members take the values 0 to 3 in declaration order, so Blue is 1 and Green is 2;
        ''' callers passing numbers must follow this order, not RGB order.
        ''' </summary>
        Public Enum enChannel
            Red
            Blue
            Green
            Alpha
        End Enum

#End Region

    End Class


    ''' <summary>
    ''' Finds local maxima in sampled (X, Y) data by repeatedly taking and removing one hill around
    ''' the highest point.
    ''' </summary>
    Public Class PeakFinder

        ''' <summary>
        ''' Works on arrays and lists built from X and Y, so the inputs themselves are not reordered
        ''' or shortened. At least one point is needed, since each pass reads the lists at maxIndex.
        ''' The search stops as soon as the sampled height at maxIndex is below minHeight, or when
        ''' every point has been removed.
        ''' </summary>
        Public Shared Function FindPeaks(X As IEnumerable(Of Double), Y As IEnumerable(Of Double), minHeight As Double, RefinePositions As Boolean) As List(Of Peak)

            Dim peaks As New List(Of Peak)
            Dim s(1)() As Double
            s(0) = X.ToArray
            s(1) = Y.ToArray

            ' The neighbour walk and slope estimate below read left and right by index, so they
            ' rely on the order this sort leaves in s.
            quasaNia.MergeSort.modMergeSort.SortAofAofDoubleUp(s)

            Dim PeakIsolation As New List(Of Double)
            PeakIsolation.AddRange(s(0))
            Dim PeakHeights As New List(Of Double)
            PeakHeights.AddRange(s(1))
            Dim maxIndex As Int32 = 0
            Dim maxX As Double = 0
            Dim maxH As Double = 0
            Dim ind1 As Int32
            Dim ind2 As Int32

            ' Example: heights 0, 1, 3, 1, 0 at x = 0 to 4, with the maximum at index 2. Going
            ' left, the slopes at index 1 (1.5) and index 0 (1) are positive, so ind1 reaches -1.
            ' Going right, index 3 has slope -1.5 and ind2 then reaches 4, the bound. All five
            ' points are removed, and the loop ends after one peak.
            Do
                'Find max element
                Dim minY As Double = 0
                Dim maxY As Double = 0
                Dim minIndex As Int32 = 0

                quasaNia.GeneralTools.modGeneralTools.GetMinMax(PeakHeights, minY, maxY, minIndex, maxIndex)

                maxX = PeakIsolation(maxIndex)
                maxH = PeakHeights(maxIndex)

                ' The stop test uses the sampled height, before any refinement.
                If maxH < minHeight Then Return peaks

                ' Refinement needs a neighbour on each side, so a maximum at either end keeps its
                ' sampled position and height.
                If maxIndex > 0 AndAlso maxIndex < PeakHeights.Count - 1 Then
                    If RefinePositions Then
                        'Refine max x and y values using the derivative
                        Dim RefinedPeak As Tuple(Of Double, Double) = RefinePosition(PeakIsolation, PeakHeights, maxIndex)
                        maxX = RefinedPeak.Item1
                        maxH = RefinedPeak.Item2
                    End If
                End If

                'Find points left of max element

                ind1 = maxIndex - 1
                ' Walks left while the slope at ind1 is positive, that is, while the curve still
                ' rises toward the maximum. ind1 ends on the first point that does not rise, or at
                ' -1. That point is included in the removal, so a valley shared by two hills is
                ' consumed by the first hill found.
                Do While ind1 >= 0
                    Dim d As Double = dY(PeakIsolation, PeakHeights, ind1)
                    If Not (d > 0) Then
                        Exit Do
                    End If
                    ind1 -= 1
                Loop

                'Find points right of max element

                ind2 = maxIndex + 1
                ' Walks right while the slope is negative. The bound stops ind2 at the last index
                ' at most, and when the maximum is the last point, ind2 starts one past the end,
                ' which RemoveFrom tolerates.
                Do While ind2 < PeakIsolation.Count - 1
                    Dim d As Double = dY(PeakIsolation, PeakHeights, ind2)
                    If Not (d < 0) Then
                        Exit Do
                    End If
                    ind2 += 1
                Loop

                'Return peak

                If maxH > 0 Then
                    Dim p As New Peak
                    p.X = maxX
                    p.Height = maxH
                    peaks.Add(p)
                End If

                'Remove peak
                RemoveFrom(PeakIsolation, ind1, ind2)
                ' Both lists get the same range, so positions and heights stay paired index by
                ' index.
                RemoveFrom(PeakHeights, ind1, ind2)

            Loop While PeakIsolation.Count <> 0

            Return peaks
        End Function

        ''' <summary>
        ''' Passes the maximum and its two neighbours to Get2ndOrderPoly, then passes the three
        ''' coefficients it returns to Get2ndOrderPolyExtreme, whose tuple the caller uses as (x,
        ''' height). index must have a neighbour on each side, which FindPeaks checks before
        ''' calling.
        ''' </summary>
        Private Shared Function RefinePosition(x As List(Of Double), y As List(Of Double), index As Int32) As Tuple(Of Double, Double)
            Dim px As Double = x(index)
            Dim py As Double = y(index)
            Dim pxl As Double = x(index - 1)
            Dim pyl As Double = y(index - 1)
            Dim pxr As Double = x(index + 1)
            Dim pyr As Double = y(index + 1)
            Dim p() As Double = quasaNia.telnoVan.Fitting.PolynomalRegression.Get2ndOrderPoly(px, py, pxl, pyl, pxr, pyr)
            Return quasaNia.telnoVan.Fitting.PolynomalRegression.Get2ndOrderPolyExtreme(p(0), p(1), p(2))
        End Function

        ''' <summary>
        ''' Removes the inclusive index range i1 to i2, that is, i2 - i1 + 1 items, by removing at
        ''' i1 repeatedly so later items slide into place. A negative i1 is clamped to 0 and the
        ''' count reduced to match, so i1 = -1 and i2 = 3 removes indices 0 to 3. The exit check
        ''' stops at the end of the list: with 5 items, i1 = 2 and i2 = 5, indices 2, 3 and 4 go,
        ''' the list then has 2 items, and the loop ends.
        ''' </summary>
        Private Shared Sub RemoveFrom(x As List(Of Double), i1 As Int32, i2 As Int32)
            Dim nltr As Int32 = (i2 - i1)
            If i1 < 0 Then
                nltr -= (0 - i1)
                i1 = 0
            End If
            For i As Int32 = 1 To nltr + 1
                x.RemoveAt(i1)
                If i1 >= x.Count Then Exit For
            Next
        End Sub

        ''' <summary>
        ''' Estimates the slope at ind with a central difference over the two neighbours for
        ''' interior points, and a one-sided difference at either end. An index outside the list
        ''' returns NaN, and a repeated x divides by zero, giving an infinity or NaN. NaN makes both
        ''' walk tests in FindPeaks false, so the walk stops there.
        ''' </summary>
        Private Shared Function dY(X As IEnumerable(Of Double), Y As IEnumerable(Of Double), ind As Int32) As Double
            Dim x1 As Double
            Dim x2 As Double
            Dim y1 As Double
            Dim y2 As Double
            Dim nEnd As Int32 = X.Count - 1

            If ind = 0 Then
                x1 = X(0)
                x2 = X(1)
                y1 = Y(0)
                y2 = Y(1)
            ElseIf ind = nEnd Then
                x1 = X(nEnd - 1)
                x2 = X(nEnd)
                y1 = Y(nEnd - 1)
                y2 = Y(nEnd)
            ElseIf ind > 0 AndAlso ind < nEnd Then
                x1 = X(ind - 1)
                x2 = X(ind + 1)
                y1 = Y(ind - 1)
                y2 = Y(ind + 1)
            Else
                Return Double.NaN
            End If
            Return (y1 - y2) / (x1 - x2)
        End Function

        ''' <summary>
        ''' One result of FindPeaks: the position and height of a peak, refined when refinement was
        ''' requested and possible.
        ''' </summary>
        Public Structure Peak
            Public X As Double
            Public Height As Double
        End Structure

    End Class

End Namespace
