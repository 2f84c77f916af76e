Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Linq
Imports System.Text
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Wizard
Imports LanteTix_SDK.Wizard.WizardOptionResults
Imports LanteTix_SDK.Wizard.WizardOptions
Imports quasaNia.telnoVan.Fitting


Public Class BatteryWizardEmpiric : Inherits LanteTixPlugin_Wizard
    Public Const PluginName As String = "Battery, Empiric Non-Interactive"

    Public Overrides ReadOnly Property Description As String
        Get
            Return "Evaluates typical battery spectra in regards to their CT/DL semicircles, diffusion and inductive parts. This wizard uses the empiric Constant-Phase-Element."
        End Get
    End Property

    Public Overrides ReadOnly Property DescriptionImage As Bitmap
        Get
            Return My.Resources.BatteryWizard
        End Get
    End Property

    Public Overrides Function GetFurtherEvaluation(InputSpectrum As ImpedanceSpectrum, WizardOptions As Dictionary(Of String, OptionResultBase), FitResults As WizardFitResults) As FurtherEvaluationResult
        Return New FurtherEvaluationResult
    End Function

    Public Overrides Function GetOptions(InputSpectrum As ImpedanceSpectrum) As List(Of WizardOptionBase)
        Dim _return As New List(Of WizardOptionBase)


        Return _return
    End Function

    Public Overrides ReadOnly Property IsInteractive As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    ''' <summary>
    ''' Mean of Z'' / (2*pi*f), which is the inductance L for a pure inductor with Z'' = omega*L.
    ''' Empty input divides 0 by 0.
    ''' </summary>
    Private Function GetAverageL(ByVal data As Double()()) As Double
        Dim av As Double = 0
        For i As Integer = 0 To data(0).Count - 1
            Dim tmp As Double = data(2)(i) / (data(0)(i) * 2 * Math.PI)
            av += tmp
        Next
        av /= data(0).Count

        Return av
    End Function

    ''' <summary>
    ''' Mean of -1 / (2*pi*f*Z''), which is the capacitance C for a pure capacitor with Z'' = -1/(omega*C).
    ''' </summary>
    Private Function GetAverageC(ByVal data As Double()()) As Double
        Dim av As Double = 0
        For i As Integer = 0 To data(0).Count - 1
            av += -1 / (data(2)(i) * data(0)(i) * 2 * Math.PI)
        Next
        av /= data(0).Count

        Return av
    End Function

    Public Overrides Function RetrieveFitSetup(InputSpectrum As ImpedanceSpectrum, OptionValues As Dictionary(Of String, OptionResultBase)) As WizardResult
        '---------------------------------------------------------------------------------------------------
        '--1:--PREPARING DATA---------------------------------------------------------------------
        '---------------------------------------------------------------------------------------------------

        'only use the Z part of the spectrum (no weid noise)
        Dim spec As IEnumerable(Of EISDatapoint) = InputSpectrum.Data.GetPart(EISDataPart.Active)


        'collecting data as an array (three resulting columns)
        Dim x() As Double = (From d In spec Select d.Impedance.Frequency).ToArray
        Dim zr() As Double = (From d In spec Select d.Impedance.Real).ToArray
        Dim zi() As Double = (From d In spec Select d.Impedance.Imaginary).ToArray

        ' Column order used throughout: 0 = frequency, 1 = Z', 2 = Z''.
        Dim data()() As Double = {x, zr, zi}


        '---------------------------------------------------------------------------------------------------
        '--2:--COUNTING SEMICIRCLES---------------------------------------------------------------------
        '---------------------------------------------------------------------------------------------------

        Dim p As Integer = data(0).Count - 1
        'Counting
        Dim SemicircleCount As Integer = 0

        'the following code is to check for inductive part.
        While p > 0 AndAlso data(2)(p) > 0
            If data(2)(p) > 0 Then SemicircleCount += 1
            p -= 1
        End While

        Dim InductivityDetected As Boolean
        ' More than two positive-Z'' points at the end are needed, so one or two stray points do
        ' not flag inductivity.
        If SemicircleCount > 2 Then
            'inductivity detected
            InductivityDetected = True
        Else
            InductivityDetected = False
        End If


        ' Fewer than four points lie before the inductive tail. The regression below needs indices
        ' 0 to 3, so this branch fits a two-element circuit to all points instead.
        If p < 3 Then
            '---------------------------------------------------------------------------------------------------
            '--3:--IF INDUCTIVE ONLY------------------------------------------------------------------
            '---------------------------------------------------------------------------------------------------

            'p is the first point with negative imaginary part. The first semicircle cannot be to the left of p.

            'special case: no semicircle but inductivity only
            Dim exr As New WizardResult
            With exr

                'decide if we have a capacitor or an inductor
                Dim phiLin As Double() = Nothing

                LinearRegression.GetRegression({data(1), data(2)}, phiLin) 'creates the correlation for the given points

                ' A Z''-over-Z' slope steeper than 80 degrees (slope above about 5.67) means Z'
                ' barely changes, so the spectrum is treated as a resistor plus an inductor.
                If (Math.Atan(phiLin(0)) / Math.PI * 180) > 80 Then
                    'only inductive
                    .Circuit = "RI"

                    Dim _ps As New List(Of Double)

                    _ps.Add(data(1).Average)
                    _ps.Add(GetAverageL(data))

                    .ParameterValues = _ps

                    .NewParameterNames = {"Resistance", "Inductivity"}.ToList
                Else
                    'only capacitive:
                    .Circuit = "RP"

                    Dim _ps As New List(Of Double)

                    _ps.Add(data(1).Average)
                    _ps.Add(GetAverageC(data))
                    _ps.Add(1)

                    .ParameterValues = _ps

                    .NewParameterNames = {"Resistance", "CPE Q", "CPE alpha"}.ToList
                End If

                .AdditionalInfos.Add("Inductivity detected", "Yes, exclusively")

                .TransferFunction = "Impedance"
                .ParameterLowerLimits = Nothing
                .ParameterUpperLimits = Nothing
                .WeightMode = "Proportional Weighting"

            End With
            Return exr
        Else
            'everything below p should be neglected due to inductive effects

            'https://en.wikipedia.org/wiki/Linear_regression
            Dim myl As New List(Of Double)
            Dim myl2 As New List(Of Double)

            ' Z'' is negated so a capacitive arc rises. A positive slope over the first four
            ' points is taken as polarization.
            For jj As Integer = 0 To 3
                myl.Add(data(1)(jj))
                myl2.Add(-data(2)(jj))
            Next
            Dim xy(1) As Double
            LinearRegression.GetRegression({myl.ToArray, myl2.ToArray}, xy)


            'do we have a PI behavior?
            Dim PolarizationDetected As Boolean = xy(0) > 0


            ' The tangent angle is scaled so 90 degrees gives 1 and floored at 0.3, then used as
            ' the exponent of the final P element. Slope 1: 45 / 90 = 0.5. Slope 0.2: 11.3 / 90 =
            ' 0.13, raised to 0.3.
            Dim slopeAt0 As Double = Math.Atan(xy(0))
            slopeAt0 = slopeAt0 / Math.PI * 180
            slopeAt0 /= 90
            slopeAt0 = Math.Max(slopeAt0, 0.3)


            Dim end1Real As Double
            Dim end1Idx As Integer

            If PolarizationDetected Then
                'do we have a linear tangent at Z'=0? I.e. another Z' arc?
                Dim xy2(1) As Double
                xy.CopyTo(xy2, 0)
                Dim i As Integer = 0

                ' Slides a four-point window by two points until its slope departs more than 15%
                ' from the first window's slope, or i passes p - 5. xy(0) is positive here, so
                ' the ratio is defined.
                Do While Not (Math.Abs(xy2(0) / xy(0) - 1) > 0.15) AndAlso i <= p - 5
                    i += 2
                    myl.Clear()
                    myl2.Clear()
                    For j As Integer = i To i + 3
                        myl.Add(data(1)(j))
                        myl2.Add(-data(2)(j))
                    Next
                    LinearRegression.GetRegression({myl.ToArray, myl2.ToArray}, xy2)

                Loop

                end1Real = data(1)(i)
                end1Idx = i
            Else
                'no linear slope at Z'=0. Hence the first semicircle will be a DL.
                end1Real = data(1)(0)
                end1Idx = 0
            End If


            ' Arc height over arc width: the most negative Z'' between end1Idx and p - 1, divided
            ' by the Z' span. One ideal semicircle gives 0.5. Two equal adjacent ones give 0.25,
            ' e.g. span 10 with height 2.5. 0.375 lies between.
            Dim _delta As Double = Math.Abs(data(2).Skip(end1Idx).Take(data(2).Count - ((data(2).Count) - p) - end1Idx).Min / (data(1)(p) - end1Real))


            Dim myPValues As New List(Of Double)

            Dim circuit As New Text.StringBuilder
            Dim cirdesc As New List(Of String)

            ' myPValues must follow the element order of circuit. R adds one value, each (R)(P)
            ' adds R, Q and alpha, and P adds Q and alpha.
            circuit.Append("R")
            myPValues.Add(data(1)(p)) 'R (this is -> Z' = p)


            If InductivityDetected Then
                circuit.Append("-(R)(P)")
                Dim yi2 As Integer = data(0).Count - 1
                Dim _c1, _c2 As Double
                ' Z'' / omega at the last two points. Q starts as the reciprocal of their mean.
                _c1 = data(2)(yi2) / (2 * Math.PI * data(0)(yi2))
                _c2 = data(2)(yi2 - 1) / (2 * Math.PI * data(0)(yi2 - 1))


                myPValues.Add(2 * Math.Abs(data(1)(p) - data(1)(end1Idx))) 'actual DL resistance
                myPValues.Add(1 / ((_c1 + _c2) / 2)) 'CPE Q
                myPValues.Add(-1) 'CPE alpha parameter; n=1
            End If


            '##########
            '##########
            '##Two or one semicircles
            '##########
            '##########

            If _delta > 0.375 Then
                '##########
                '##########
                '## ONE SEMICIRCLE
                '##########
                '##########

                Dim myMed As Double

                circuit.Append("-(R)(P)")
                Dim deltaZReal As Double = Math.Abs(data(1)(p) - data(1)(end1Idx))
                myPValues.Add(deltaZReal)


                ' Z' midway across the arc. The point with Z' closest to it is taken as the arc
                ' top. IndexOf returns the first index if the value repeats.
                myMed = data(1)(p) + deltaZReal / 2

                'best algorithm for finding the maximum first semicircle (CT/DL)
                Dim relpoint As Double = (From d As Double In data(1) Order By Math.Abs(d - myMed)).First
                Dim relpointIndex As Integer = data(1).ToList.IndexOf(relpoint)
                'get frequency to this point and use it for calculating CPE Q
                Dim _myPFrequency As Double = data(0)(relpointIndex)
                ' Q comes from 1 / (omega * R) at that point, e.g. f = 100 Hz and R = 10 give 1
                ' / (2*pi*100*10) ≈ 1.59e-4.
                Dim tmpPValue As Double = 1 / (_myPFrequency * 2 * Math.PI * deltaZReal)

                myPValues.Add(tmpPValue) 'relaxation time
                myPValues.Add(1) 'CPE alpha parameter; n=1

            Else
                '##########
                '##########
                '##TWO SEMICIRCLES
                '##########
                '##########

                Dim myMed As Double

                'first semicircle
                circuit.Append("-(R)(P)")

                ' The span is split evenly between two arcs, whose tops are sought at one and
                ' three quarters of the span. For example, span 8 gives R = 4 each and targets
                ' Z'(p) + 2 and Z'(p) + 6.
                Dim tmp1 As Double = Math.Abs(data(1)(p) - data(1)(end1Idx))

                tmp1 /= 2
                myPValues.Add(tmp1) 'R2


                myMed = data(1)(p) + tmp1 / 2

                'best algorithm for finding the maximum first semicircle (CT/DL)
                Dim relpoint As Double = (From d As Double In data(1) Order By Math.Abs(d - myMed)).First
                Dim relpointIndex As Integer = data(1).ToList.IndexOf(relpoint)

                Dim tmpPValue As Double = 1 / (data(0)(relpointIndex) * 2 * Math.PI * tmp1)

                myPValues.Add(tmpPValue) 'Q2
                myPValues.Add(1) 'alpha


                'Second Circle.
                circuit.Append("-(R)(P)")

                myPValues.Add(tmp1) 'R2

                myMed = tmp1 + data(1)(p) + tmp1 / 2

                relpoint = (From d As Double In data(1) Order By Math.Abs(d - myMed)).First
                relpointIndex = data(1).ToList.IndexOf(relpoint)

                tmpPValue = 1 / (data(0)(relpointIndex) * 2 * Math.PI * tmp1)

                myPValues.Add(tmpPValue) 'Q2
                myPValues.Add(1) 'alpha

            End If

            '##########
            '##########
            '##ADD INDUCTIVITY
            '##########
            '##########

            If PolarizationDetected Then
                'inductivity.
                circuit.Append("-P")
                ' For a capacitor Z'' = -1 / (omega*C), so the first point gives Q = -1 / (omega *
                ' Z'').
                myPValues.Add(-(1 / (2 * Math.PI * data(0)(0) * data(2)(0))))
                myPValues.Add(slopeAt0)
            End If

            '##########
            '##########
            '##BUILD RESULT
            '##########
            '##########

            Dim _result As New WizardResult
            With _result
                .Circuit = circuit.ToString
                .ParameterValues = myPValues
                .TransferFunction = "Impedance"
                ' This is the same 0.375 test as the branch above, so the reported count matches
                ' the circuit built.
                .AdditionalInfos.Add("Number of semi circles", If(_delta > 0.375, "1", "2"))
                .AdditionalInfos.Add("Polarization detected", PolarizationDetected.ToYesNo)
                .AdditionalInfos.Add("Inductivity detected", InductivityDetected.ToYesNo)
                .ParameterLowerLimits = Nothing
                .ParameterUpperLimits = Nothing
                .WeightMode = "Proportional Weighting"
            End With
            Return _result
        End If

    End Function


    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 3
        End Get
    End Property

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Evaluate a Battery Spectrum (Empiric)"
        End Get
    End Property
End Class
