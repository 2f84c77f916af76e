Imports quasaNia.telnoVan.MatrixOperations
Imports quasaNia.telnoVan.Misc.modMisc

Namespace telnoVan.Impedance

    Public Class ImpedanceKramersKronigTransformation
        ''' <summary>
        ''' Transforms a set of Real-Parts of Impedance Data to their Imaginary Parts
        ''' </summary>
        ''' <param name="data">Array containing the data columns: (0) frequency; (1) real parts; (2) imag parts </param>
        ''' <param name="TimeConstants">Number of time constants to fit</param>
        ''' <param name="UseAuto">Optime number of time constants selected automatically</param>
        ''' <remarks></remarks>
        Public Shared Function GetRealToImagTransformation(data As Double()(), TimeConstants As Integer, UseAuto As Boolean) As KramersKronigResults
            'prepare for the case that we wish to use automatic
            Dim UsedTimeConstants As Integer
            Dim Mu As Double

            'obtain omega
            Dim omega As Double() = (From d In data(0) Select d * 2 * Math.PI).ToArray
            'frequency insert
            Dim frequency As Double() = data(1)
            Dim freal As Double() = data(2)
            ' num_data comes from the frequency column alone, so columns 1 and 2 must have at
            ' least as many entries.
            Dim num_data As Integer = (From d In data(0) Select d).Count

            'always check for correct parameters
            If ((TimeConstants < 1) And Not UseAuto) Then Return New KramersKronigResults(False)

            'buffer for output data
            Dim x As Double() = Nothing
            Dim tc As List(Of Double) = Nothing

            'begin with 1 in auto-mode else use tc
            Dim tc_try As Integer = If(UseAuto, 1, TimeConstants)

            'boundaries for fluctuation probability of number of TC
            'as defined in Aoki et. al. 1990
            Dim j_th As Double = 0.5  'single threshold (not a sum of thresholds)
            Dim j_0 As Integer = 2    'only if fluctuation occurs between two 
            Dim iter_0 As Integer = 0 'continous samples will the number increase

            'try to solve the system with increased TC and fluctuation detection
            Do
                Dim imax As Integer = tc_try + 1

                'calculate the time constant vector
                Dim tau = GetFreqs(omega.Min, omega.Max, tc_try)

                'obtain kernels
                Dim omtau = (From t In tau Select 1 / t).ToList

                'initialize A and b for solving A*x=b
                Dim amat As New Matrix(num_data, imax)
                Dim bmat As New Matrix(num_data, 1)

                'write values into the matrices
                For n As Integer = 1 To num_data
                    ' Matrix indices start at 1. Column 1 holds the constant term, so x(0) is the
                    ' value the real part tends to at high frequency.
                    amat(n, 1) = 1
                    For i As Integer = 2 To imax
                        ' One column per time constant with kernel 1/(1+(ω·omtau)^2); the same
                        ' kernel rebuilds the real part below.
                        amat(n, i) = 1 / (1 + omega(n - 1) * omtau(i - 2) * omega(n - 1) * omtau(i - 2))
                    Next
                Next
                For n As Integer = 1 To num_data
                    bmat(n, 1) = frequency(n - 1)
                Next

                Dim AInv = Matrix.Inverse(amat)
                ' A Nothing inverse ends the call with a failed result that carries only the
                ' message; no arrays are filled.
                If AInv Is Nothing Then Return New KramersKronigResults(False, "Solving the system failed")

                Dim curX As Double() = (AInv * bmat).MatrixColumn(1)

                'to validate the system check for the residuals
                Dim pos_residual As Double = 0.0
                Dim neg_residual As Double = 0.0
                ' Index 0 is the offset and is skipped, so Mu weighs only the time-constant
                ' weights: weights 3 and -1 give Mu = 1 - 1/3 = 0.67. With no positive weight,
                ' pos_residual is 0 and Mu becomes -Infinity, or NaN when all weights are 0.
                For n As Integer = 1 To curX.Count - 1
                    If (curX(n) < 0) Then
                        neg_residual += Math.Abs(curX(n))
                    Else
                        pos_residual += Math.Abs(curX(n))
                    End If
                Next
                'calculate Mu accordingly to Aoki et. al. 1990
                Dim curMu As Double = 1 - neg_residual / pos_residual

                'if curMu gets better set the parameters
                If ((Not UseAuto) Or (UseAuto And curMu < j_th And iter_0 = j_0) Or tc_try >= num_data - 3 Or x Is Nothing) Then
                    ' The reconstruction below uses this stored fit, not the last one tried.
                    Mu = curMu : x = curX : UsedTimeConstants = tc_try : tc = omtau
                End If

                'calculate j0 for next step
                If (curMu < j_th) Then
                    ' A step below j_th counts iter_0 down and a step at or above resets it to
                    ' j_0, so from j_0 it takes two low steps in a row to reach 0 and exit.
                    iter_0 -= 1
                Else
                    iter_0 = j_0
                End If

                'condition for escaping if
                If (Not UseAuto) Then Exit Do Else If (UseAuto And curMu < j_th And iter_0 <= 0) Then Exit Do Else If (tc_try >= num_data - 3) Then Exit Do
                ' Reached only in auto mode. tc_try >= num_data - 3 forces a store and an exit, so
                ' 20 points allow at most 17 time constants; manual mode has no such cap.
                tc_try += 1
            Loop Until 1 = 0

            'calculate the real and imaginary parts using the now determined parameters
            Dim n_real(num_data - 1) As Double
            Dim n_imag(num_data - 1) As Double

            For i As Integer = 0 To num_data - 1
                Dim TempSumImag As Double = 0
                Dim TempOmega As Double = omega(i)
                For k As Integer = 0 To UsedTimeConstants - 1
                    Dim TempTC As Double = tc(k)
                    ' The imaginary part uses the matching kernel -ω·tc/(1+(ω·tc)^2) with weight
                    ' x(k+1), because x(0) is the offset.
                    TempSumImag = TempSumImag + TempOmega * x(k + 1) * TempTC / (1 + TempOmega * TempTC * TempOmega * TempTC)
                Next
                n_imag(i) = -TempSumImag
            Next

            For i As Integer = 0 To num_data - 1
                Dim TempSumReal As Double = 0
                Dim TempOmega As Double = omega(i)
                For k As Integer = 0 To UsedTimeConstants - 1
                    Dim TempTC As Double = tc(k)
                    TempSumReal = TempSumReal + x(k + 1) / (1 + TempOmega * TempTC * TempOmega * TempTC)
                Next
                ' The offset enters the real part only; it has no imaginary counterpart.
                n_real(i) = TempSumReal + x(0)
            Next

            'prepare return object
            GetRealToImagTransformation = New KramersKronigResults(True)

            'push everything into its place
            Dim ResidualsReal As Double() = New Double(num_data - 1) {}
            Dim ResidualsImag As Double() = New Double(num_data - 1) {}
            Dim RelResidualsReal As Double() = New Double(num_data - 1) {}
            Dim RelResidualsImag As Double() = New Double(num_data - 1) {}

            With GetRealToImagTransformation
                'set used Time Constants
                .UsedTimeConstants = UsedTimeConstants
                .Mu = Mu
                .SSR = 0.0
                'calc residuals in real and imaginary part
                For i As Integer = 0 To ResidualsReal.Count - 1
                    ResidualsReal(i) = frequency(i) - n_real(i)
                    ResidualsImag(i) = freal(i) - n_imag(i)
                    ' SSR sums the squared residuals of both parts over all points.
                    .SSR += ResidualsReal(i) ^ 2 + ResidualsImag(i) ^ 2
                    ' Relative residuals are in percent: source 50 and model 49 give 2. A zero
                    ' source value gives Infinity or NaN instead of raising an error.
                    RelResidualsReal(i) = (ResidualsReal(i)) / frequency(i) * 100
                    RelResidualsImag(i) = (ResidualsImag(i)) / freal(i) * 100
                Next
                'now draw all processed values and original ones
                .Frequencies = data(0)
                .SourceRealParts = data(1)
                .SourceImagParts = data(2)
                .RealResiduals = ResidualsReal
                .ImagResiduals = ResidualsImag
                .RealRelativeResiduals = RelResidualsReal
                .ImagRelativeResiduals = RelResidualsImag
                .NewRealParts = n_real
                .NewImagParts = n_imag
                .Success = True
            End With
        End Function

        ''' <summary>
        ''' Transforms a set of Imaginary-Parts of Impedance Data to their Real Parts
        ''' </summary>
        ''' <param name="data">Array containing the data columns: (0) frequency; (1) real parts; (2) imag parts </param>
        ''' <param name="TimeConstants">Number of time constants to fit</param>
        ''' <param name="UseAuto">Optime number of time constants selected automatically</param>
        ''' <remarks></remarks>
        Public Shared Function GetImagToRealTransformation(data As Double()(), TimeConstants As Integer, UseAuto As Boolean) As KramersKronigResults
            'prepare for the case that we wish to use automatic
            Dim UsedTimeConstants As Integer
            Dim Mu As Double

            'obtain omega
            Dim omega As Double() = (From d In data(0) Select d * 2 * Math.PI).ToArray
            'frequency insert
            Dim frequency As Double() = data(1)
            Dim freal As Double() = data(2)
            Dim num_data As Integer = (From d In data(0) Select d).Count

            'always check for correct parameters
            If ((TimeConstants < 1) And Not UseAuto) Then Return New KramersKronigResults(False)

            'buffer for output data
            Dim x As Double() = Nothing
            Dim tc As List(Of Double) = Nothing

            'begin with 1 in auto-mode else use tc
            Dim tc_try As Integer = If(UseAuto, 1, TimeConstants)

            'boundaries for fluctuation probability of number of TC
            'as defined in Aoki et. al. 1990
            Dim j_th As Double = 0.5  'single threshold (not a sum of thresholds)
            Dim j_0 As Integer = 2    'only if fluctuation occurs between two 
            Dim iter_0 As Integer = 0 'continous samples will the number increase

            'try to solve the system with increased TC and fluctuation detection
            Do
                ' There is no offset column here, so imax equals tc_try and x(k) is the weight of
                ' tc(k), starting at index 0.
                Dim imax As Integer = tc_try

                'calculate the time constant vector
                Dim tau = GetFreqs(omega.Min, omega.Max, tc_try)

                'obtain kernels
                Dim omtau = (From t In tau Select 1 / t).ToList

                'initialize A and b for solving A*x=b
                Dim amat As New Matrix(num_data, imax)
                Dim bmat As New Matrix(num_data, 1)

                'write values into the matrices
                For n As Integer = 1 To num_data
                    Dim omeganow As Double = omega(n - 1)
                    For i As Integer = 1 To imax
                        Dim tcnow As Double = omtau(i - 1)
                        Dim outervar As Double = omeganow * tcnow
                        Dim nenner As Double = 1 + outervar * outervar
                        ' The kernel is -ω·tc/(1+(ω·tc)^2), the same one used for n_imag below, so
                        ' n_imag equals A·x.
                        Dim inhalt As Double = -omeganow * tcnow / nenner
                        amat(n, i) = inhalt
                    Next
                Next
                For n As Integer = 1 To num_data
                    bmat(n, 1) = freal(n - 1)
                Next

                Dim AInv = Matrix.Inverse(amat)
                If AInv Is Nothing Then Return New KramersKronigResults(False, "Solving the system failed")

                Dim curX As Double() = (AInv * bmat).MatrixColumn(1)

                'to validate the system check for the residuals
                Dim pos_residual As Double = 0.0
                Dim neg_residual As Double = 0.0
                For n As Integer = 0 To curX.Count - 1
                    If (curX(n) < 0) Then
                        neg_residual += Math.Abs(curX(n))
                    Else
                        pos_residual += Math.Abs(curX(n))
                    End If
                Next
                'calculate Mu accordingly to Aoki et. al. 1990
                Dim curMu As Double = 1 - neg_residual / pos_residual

                'if curMu gets better set the parameters
                If ((Not UseAuto) Or (UseAuto And curMu < j_th And iter_0 = j_0) Or tc_try >= num_data - 3 Or x Is Nothing) Then

                    Mu = curMu
                    x = curX
                    UsedTimeConstants = tc_try
                    tc = omtau

                End If

                'calculate j0 for next step.
                If (curMu < j_th) Then
                    iter_0 -= 1
                Else
                    iter_0 = j_0
                End If

                'condition for escaping if
                If (Not UseAuto) Then
                    Exit Do
                Else
                    If (UseAuto And curMu < j_th And iter_0 <= 0) Then
                        Exit Do
                    Else
                        If (tc_try >= num_data - 3) Then Exit Do
                    End If
                End If
                tc_try += 1
            Loop Until 1 = 0

            'calculate the real and imaginary parts using the now determined parameters
            Dim n_real(num_data - 1) As Double
            Dim n_imag(num_data - 1) As Double

            For i As Integer = 0 To num_data - 1
                Dim TempSumImag As Double = 0
                ' This is the same angular frequency as omega(i).
                Dim TempOmega As Double = data(0)(i) * 2 * Math.PI
                For k As Integer = 0 To UsedTimeConstants - 1
                    Dim TempTC As Double = tc(k)
                    TempSumImag = TempSumImag + x(k) / (1 + TempOmega * TempTC * TempOmega * TempTC)
                Next
                n_real(i) = TempSumImag
            Next

            'Other alternative should be to calculate the resprective
            Dim SumA As Double = 0
            ' A constant real offset has no imaginary part, so the fit above cannot find it. It is
            ' set as the weighted mean of (source real - model real) with weight 1/(n_real^2 +
            ' source imag^2). For example, 3 and 4 give a weight of 1/25.
            Dim SumB As Double = 0
            For i As Integer = 0 To n_real.Count - 1
                Dim TempWeight As Double = 1 / (n_real(i) * n_real(i) + freal(i) * freal(i))
                SumB += TempWeight
                SumA += (frequency(i) - n_real(i)) * TempWeight
            Next
            ' SumA is now that offset, and it is added to every rebuilt real part.
            SumA = SumA / SumB
            For i As Integer = 0 To n_real.Count - 1
                n_real(i) += SumA
            Next

            For i As Integer = 0 To num_data - 1
                Dim TempSumReal As Double = 0
                Dim TempOmega As Double = omega(i)
                For k As Integer = 0 To UsedTimeConstants - 1
                    Dim TempTC As Double = tc(k)
                    TempSumReal = TempSumReal + TempOmega * x(k) * TempTC / (1 + TempOmega * TempTC * TempOmega * TempTC)
                Next
                n_imag(i) = -TempSumReal
            Next

            'prepare return object
            GetImagToRealTransformation = New KramersKronigResults(True)

            'push everything into its place
            Dim ResidualsReal As Double() = New Double(num_data - 1) {}
            Dim ResidualsImag As Double() = New Double(num_data - 1) {}
            Dim RelResidualsReal As Double() = New Double(num_data - 1) {}
            Dim RelResidualsImag As Double() = New Double(num_data - 1) {}

            'now draw all processed values and original ones
            With GetImagToRealTransformation
                .UsedTimeConstants = UsedTimeConstants
                .Mu = Mu
                .SSR = 0.0
                'calc residuals in real and imaginary part
                For i As Integer = 0 To ResidualsReal.Count - 1
                    ResidualsReal(i) = frequency(i) - n_real(i)
                    ResidualsImag(i) = freal(i) - n_imag(i)
                    .SSR += ResidualsReal(i) ^ 2 + ResidualsImag(i) ^ 2
                    RelResidualsReal(i) = (ResidualsReal(i)) / frequency(i) * 100
                    RelResidualsImag(i) = (ResidualsImag(i)) / freal(i) * 100
                Next
                .Frequencies = data(0)
                .SourceRealParts = data(1)
                .SourceImagParts = data(2)
                .RealResiduals = ResidualsReal
                .ImagResiduals = ResidualsImag
                .RealRelativeResiduals = RelResidualsReal
                .ImagRelativeResiduals = RelResidualsImag
                .NewRealParts = n_real
                .NewImagParts = n_imag
                .Success = True
            End With
        End Function


        ''' <summary>
        ''' Holds the results of the K-K-Transformation
        ''' </summary>
        ''' <remarks></remarks>
        Public Structure KramersKronigResults
            Dim Frequencies As Double()
            Dim SourceRealParts As Double()
            Dim SourceImagParts As Double()
            Dim NewRealParts As Double()
            Dim NewImagParts As Double()
            Dim RealResiduals As Double()
            Dim ImagResiduals As Double()
            Dim RealRelativeResiduals As Double()
            Dim ImagRelativeResiduals As Double()
            Dim SSR As Double
            Dim Mu As Double
            Dim UsedTimeConstants As Integer
            Dim Success As Boolean
            Public Property ResultMessage As String
            Public Property UsedTransferFunction As String

            ''' <summary>
            ''' Only Success and, in the second form, the message are set. On failure every array
            ''' stays Nothing and the numbers stay 0.
            ''' </summary>
            Public Sub New(ByVal Sucess As Boolean)
                Me.Success = Sucess
            End Sub

            Public Sub New(ByVal Sucess As Boolean, ByVal Message As String)
                Me.Success = Sucess
                Me.ResultMessage = Message
            End Sub
        End Structure
    End Class

End Namespace
