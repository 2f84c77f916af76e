Namespace GeneralTools
''' <summary>
''' Every use of the shared Random goes through one lock, because System.Random is not thread-safe.
''' </summary>
Public Class StaticRandom

    Private Shared random As New Random()
    Private Shared ReadOnly [syncLock] As New Object()
    ' lock object
    Public Shared Sub SetSeed(seed As Integer)
        SyncLock ([syncLock])
            ' Replaces the generator. Calls made afterwards in the same order repeat the same
            ' sequence.
            random = New Random(seed)
        End SyncLock
    End Sub

    Public Shared Sub ResetSeed()
        SyncLock ([syncLock])
            random = New Random()
        End SyncLock
    End Sub

    ''' <summary>
    ''' max is exclusive. Next(3, 3) returns 3, and min &gt; max makes Random.Next throw.
    ''' </summary>
    Public Shared Function [Next](min As Integer, max As Integer) As Integer
        SyncLock ([syncLock])
            ' synchronize
            Return random.[Next](min, max)
        End SyncLock
    End Function

    Public Shared Function NextDouble() As Double
        SyncLock ([syncLock])
            Return random.NextDouble()
        End SyncLock
    End Function

    Public Shared Function NextDouble(min As Double, max As Double) As Double
        SyncLock ([syncLock])
            ' Gives a value in [min, max). For example, min 2, max 5 and a draw of 0.5 give 3.5.
            Return (random.NextDouble() * (max - min) + min)
        End SyncLock
    End Function

    '''<summary>Generates values from a normal distribution</summary>
    Public Shared Function NextNormRnd(Sigma As Double, Center As Double) As Double

        ' Box-Muller transform. Each call takes two uniform draws, each under its own lock, so
        ' other threads may draw in between.
        Dim VarU As Double, VarV As Double
        Dim X As Double = 0
        Dim Radius As Double = 0

        VarU = NextDouble()
        VarV = NextDouble()

        ' Log(0) is negative infinity. With 2^-31 as the floor, |X| stays at most about 6.56.
        If VarU = 0.0 Then VarU = 2 ^ (-31)

        X = (Math.Sqrt(-2 * Math.Log(VarU)) * Math.Sin(2 * Math.PI * VarV))

        ' For example, Sigma 2, Center 10 and X 0.5 give 11.
        NextNormRnd = Center + Sigma * X

    End Function

    Private Shared Function Root15(ByVal n As Double) As Double

        Dim GuessExp As Double = Math.Sign(n) * Math.Log10(Math.Abs(n))
        Dim wj As Double = 1.0 / 15.0

        For m = 1 To 20
            ' Each pass is one Newton step toward the 15th root of n. There are always 20 passes
            ' and no convergence test.
            GuessExp = wj * (14 * GuessExp + n / GuessExp ^ 14)
        Next

        Return GuessExp

    End Function

    Private Shared Function NewLogRandom(ByVal Min As Double, ByVal max As Double) As Double
        Min = -1.0E+15
        max = 1.0E+15


        'Everything in the random universe between 15 and -15
        Dim rnd As Double = StaticRandom.NextDouble
        'We'll use a continuous random number between 0 and 1 and
        'transpose to exponent

        Dim ExpMin As Integer = -10
        Dim ExpMax As Integer = 10

        'Now follow logic down

        Dim a = ExpMin / (ExpMin - ExpMax)

        ' The odd power keeps the sign of rnd - 0.5 and packs most results near zero.
        Dim y = (rnd - a) ^ 15

        ' With a = 0.5, the factor is Min / (-0.5^15). So rnd 0 maps to -1e15, rnd 0.5 maps to 0,
        ' and rnd near 1 approaches 1e15.
        Return (Min / ((-a) ^ 15)) * y
    End Function

    Public Shared Function NextLogRandom(ByVal Min As Double, ByVal Max As Double) As Double

        ' This check comes before the NaN checks, but NaN comparisons are False, so NaN gets
        ' through to them.
        If Min > Max Then Throw New Exception("The minimum can not be larger than the maximum for random number creation!")

        'If they're equal then return it - and we don't worry about going to zero
        If Min = Max Then Return Min

        'Remove any monkey business from degenerate cases
        'If both 0 then we can only go with 0
        If Min = 0 AndAlso Max = 0 Then Return 0
        If Double.IsNaN(Min) OrElse Double.IsNaN(Max) Then Return Double.NaN
        If Double.IsNegativeInfinity(Min) AndAlso Double.IsPositiveInfinity(Max) Then Return Double.NaN
        If Double.IsPositiveInfinity(Min) OrElse Double.IsPositiveInfinity(Max) Then Return Double.PositiveInfinity
        If Double.IsNegativeInfinity(Min) OrElse Double.IsNegativeInfinity(Max) Then Return Double.NegativeInfinity


        ' A zero bound becomes 1e-20 with the other bound's sign, so Log10 stays finite. For
        ' example, Min 0 and Max 50 make Min 1e-20.
        If Min = 0 Then Min = Math.Sign(Max) * 1.0E-20
        If Max = 0 Then Max = Math.Sign(Min) * 1.0E-20

        If Max = Min Then Return Min

        'Make sure that min is actually the smaller number (not necessarily MMin
        If Min > Max Then Dim i = Min : Min = Max : Max = i

        If Math.Sign(Max) = Math.Sign(Min) Then

            'Now follow logic down 
            Dim LogMiN = Math.Log10(Math.Abs(Min))

            Dim LogMaX = Math.Log10(Math.Abs(Max))

            ' Every decade is equally likely, whatever its width. For example, Min 2 and Max 5000
            ' give logs 0.30 and 3.70, so the exponent is drawn from 0 to 4.
            Dim RealExponent = [Next](CInt(Math.Round(Math.Min(LogMiN, LogMaX))), CInt(Math.Round(Math.Max(LogMiN, LogMaX))) + 1)

            Dim rnd As Double = StaticRandom.NextDouble

            ' Draws outside the range are clamped, so values collect at Min and Max.
            Return Math.Min(Math.Max(Math.Sign(Min) * rnd * (10 ^ RealExponent), Min), Max)

        Else
            ' Mixed signs: a coin flip picks the side. The exponent then ranges from 15 decades
            ' below that bound's decade up to it. For Min -100 this is -13 to 2.
            If StaticRandom.NextDouble < 0.5 Then

                'Negative numbers get

                Dim LogMin As Double, realExponent As Integer, rnd As Double

                LogMin = Math.Log10(Math.Abs(Min))

                realExponent = StaticRandom.Next(CInt(LogMin - 15), CInt(LogMin) + 1)

                rnd = StaticRandom.NextDouble

                Return Math.Min(Math.Max(Math.Sign(Min) * rnd * (10 ^ realExponent), Min), Max)

            Else

                'Positive numbers get

                Dim LogMax As Double, realExponent As Integer, rnd As Double

                LogMax = Math.Log10(Math.Abs(Max))

                realExponent = StaticRandom.Next(CInt(LogMax - 15), CInt(LogMax) + 1)

                rnd = StaticRandom.NextDouble

                Return Math.Min(Math.Max(Math.Sign(Max) * rnd * (10 ^ realExponent), Min), Max)

            End If
        End If

    End Function

    Public Shared Function NextLogRandomOld(ByVal Min As Double, ByVal Max As Double) As Double

        'old stuff does not work when min is very small
        Dim savedmin As Double = Min
        Dim savedmax As Double = Max

        If Min > Max Then Throw New Exception("The minimum can not be larger than the maximum for random number creation!")

        If Min = Max Then Return Min

        'Remove any monkey business from degenerate cases
        'If both 0 then we can only go with 0
        If Min = 0 AndAlso Max = 0 Then Return 0
        If Double.IsNaN(Min) OrElse Double.IsNaN(Max) Then Return Double.NaN
        If Double.IsNegativeInfinity(Min) AndAlso Double.IsPositiveInfinity(Max) Then Return Double.NaN
        If Double.IsPositiveInfinity(Min) OrElse Double.IsPositiveInfinity(Max) Then Return Double.PositiveInfinity
        If Double.IsNegativeInfinity(Min) OrElse Double.IsNegativeInfinity(Max) Then Return Double.NegativeInfinity

        'If one is 0 then we take whichever is positive
        'Zero counts for a magnitude

        If Min = 0 AndAlso Max <> 0 Then
            ' Zero is returned with probability 1/10^|log10 Max|. For Max 100 that is 1%.
            If NextDouble() < 1 / (10 ^ Math.Abs(Math.Log10(Max))) Then Return 0
            Min = Math.Min(0.0000000000000001, Max / 10000000000000000)
        End If

        If Min <> 0 AndAlso Max = 0 Then
            If NextDouble() < 1 / (10 ^ Math.Abs(Math.Log10(-Min))) Then Return 0
            Max = Math.Max(-0.0000000000000001, Min / 10000000000000000)

        End If

        'If both negative then we must make one = -, set the other to positive
        If Min < 0 AndAlso Max < 0 Then

            ' Works on magnitudes, so the bounds swap: -Max has the smaller magnitude.
            Dim dummy As Double = Min

            Min = Math.Log10(-Max)
            Max = Math.Log10(-dummy)

            Dim vals As New List(Of Double)

            ' The log range is split into 29 strips. One value is drawn in each strip, then one of
            ' those is picked at random.
            Dim step1 As Double = (Max - Min) / 29

            If step1 = 0 Then Return Double.NaN

            For i As Double = min To max - step1 / 2 Step step1

                Dim exponent As Double = NextDouble() * ((i + step1) - i) + i
                vals.Add(10 ^ exponent)

            Next i


            Return -vals([Next](0, vals.Count))

        ElseIf Min < 0 AndAlso Max > 0 Then
            'make it so their magnitude is same as one which has heigher
            'and the other < it

            Dim sign As Double = If(NextDouble() < 0.5, 1, -1)

            Min = Math.Log10(-Min)
            Max = Math.Log10(Max)

            ' The chosen side's magnitude is the top of the range, and 1e-15 is the bottom.
            Max = If(sign = -1, Min, Max)
            Min = -15.0

            Dim vals As New List(Of Double)

            Dim step1 As Double = (Max - Min) / 29

            If step1 = 0 Then Return Double.NaN

            For i As Double = min To max - step1 / 2 Step step1

                Dim exponent As Double = (NextDouble() * ((i + step1) - i)) + i
                vals.Add(10 ^ exponent)

            Next i

            Dim picked As Double = vals([Next](0, vals.Count)) * sign

            ' A draw outside the original bounds is returned as the nearer bound.
            If picked > savedmax Then
                Return savedmax
            ElseIf picked < savedmin Then
                Return savedmin
            Else
                Return picked
            End If


        End If

        Min = Math.Log10(Min)
        Max = Math.Log10(Max)


        Dim retVals As New List(Of Double)

        Dim Kstep1 As Double = (Max - Min) / 29

        If Kstep1 = 0 Then Return Double.NaN

        For i As Double = min To max - Kstep1 / 2 Step Kstep1

            Dim exponent As Double = (NextDouble() * ((i + Kstep1) - i)) + i
            retVals.Add(10 ^ exponent)

        Next i

        Return retVals([Next](0, retVals.Count))

    End Function

End Class
End Namespace
