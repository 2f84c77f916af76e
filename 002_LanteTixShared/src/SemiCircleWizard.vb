' Turns a spectrum and the user's answers to four wizard questions into a starting equivalent
' circuit and initial parameter values for fitting several semicircles, in the impedance, complex
' capacitance or admittance plane. GetOptions defines the questions under fixed keys, and
' RetrieveFitSetup reads the answers back under the same keys and hands the spectrum to one
' builder per plane. Each builder converts the data if needed and may detect a straight rising
' tail at one end. It estimates a series offset, derives each circle's diameter from the
' user-placed centre markers, and estimates a time constant and exponent per circle from the data
' point nearest each centre. It then appends circuit tokens and parameters in matching order, and
' RetrieveFitSetup adds the settings common to all planes.
Imports System.Drawing
Imports quasaNia.GeneralTools
Imports quasaNia.telnoVan.Fitting
Imports quasaNia.telnoVan.Misc
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Wizard
Imports LanteTix_SDK.Common
Imports LanteTix_Shared.PremadePlugins.ImpedanceConversion

''' <summary>
''' An interactive wizard plugin: the host shows the options from GetOptions and passes the answers
''' to RetrieveFitSetup.
''' </summary>
Public Class SemiCircleWizard
    Inherits LanteTixPlugin_Wizard

    Public Overrides ReadOnly Property Description As String
        Get
            Return "BETA function. This wizard is still being tested." & vbNewLine &
                "The wizard allows the determination of a suitable model for fitting multiple semicircles to a spectrum. This wizard works in the impedance, capacitance and admittance plane."
        End Get
    End Property

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Semicircle Wizard (BETA)"
        End Get
    End Property

    Public Overrides ReadOnly Property IsInteractive As Boolean
        Get
            Return True
        End Get
    End Property

    Public Overrides ReadOnly Property Name As String
        Get
            Return "Semicircle Wizard"
        End Get
    End Property

    ''' <summary>
    ''' No follow-up evaluation is offered; an empty result is returned whatever the fit produced.
    ''' </summary>
    Public Overrides Function GetFurtherEvaluation(InputSpectrum As ImpedanceSpectrum, OptionValues As Dictionary(Of String, WizardOptionResults.OptionResultBase), FitResults As WizardFitResults) As FurtherEvaluationResult

        Return New FurtherEvaluationResult

    End Function

    ''' <summary>
    ''' The keys "TransferFunction", "CircleCount", "Additional" and "CirclePositions" must match
    ''' the keys RetrieveFitSetup reads, or the dictionary lookups there fail.
    ''' </summary>
    Public Overrides Function GetOptions(InputSpectrum As ImpedanceSpectrum) As List(Of WizardOptions.WizardOptionBase)

        Dim oOptionList As New List(Of WizardOptions.WizardOptionBase)

        Dim oTransferFunction As New WizardOptions.MultipleChoiceOption("TransferFunction", "Which transfer function should be used?", 0)
        ' These three answer strings are compared literally in RetrieveFitSetup and the helper
        ' methods, so renaming one here changes which builder runs.
        oTransferFunction.PossibleAnswers.AddRange({"Impedance", "Complex Capacitance", "Admittance"})
        oTransferFunction.DefaultValue = "Impedance"
        oTransferFunction.Tooltip = "Please specify with which transfer function the fit should be carried out. This determines the possiblities for the models that are considered to fit the data."
        oTransferFunction.Dimensions = New Size(250, 100)
        oOptionList.Add(oTransferFunction)

        ' The count is limited to 1 through 20 and feeds the number of markers in the position
        ' selector below.
        Dim oCircleCount As New WizardOptions.NumericOption("CircleCount", "How many semicircles does the data contain?", 1)
        oCircleCount.Minimum = 1
        oCircleCount.Maximum = 20
        oCircleCount.DefaultValue = 2.0
        oCircleCount.Tooltip = "Please specify, how many semicircles are visible in your spectrum?"
        oOptionList.Add(oCircleCount)

        Dim oAdditionalFeatures As New WizardOptions.CheckboxOption("Additional", "Check for additional features like inductivities or low frequency dispersion?", 2)
        oAdditionalFeatures.DefaultValue = True
        oOptionList.Add(oAdditionalFeatures)

        ' The markers take their count from the CircleCount answer and their plot plane from the
        ' TransferFunction answer. Their horizontal positions later become the circle centres used
        ' to derive widths.
        Dim oCirclePositions As New WizardOptions.PositionSelectOption("CirclePositions", "Please select the center of each semicircle by dragging the green markers.", 3)
        oCirclePositions.PlotType = "Nyquist"
        oCirclePositions.Type = WizardOptions.PositionSelectOption.PositionSelectType.Vertical
        oCirclePositions.NumberDatasource = "CircleCount"
        oCirclePositions.TransferFunctionDatasource = "TransferFunction"
        oOptionList.Add(oCirclePositions)

        Return oOptionList

    End Function

    Public Overrides ReadOnly Property DescriptionImage As Bitmap
        Get
            Return My.Resources.RCOptions
        End Get
    End Property

    ''' <summary>
    ''' Fits a straight line through four points at one end of the spectrum in the real versus
    ''' sign-adjusted imaginary plane. It returns True when that end rises steeply and linearly
    ''' enough. Angle receives the line's angle in radians. MaxRealValue receives the real part
    ''' where the straight segment stops, or the real part of the end point when no rise is found.
    ''' </summary>
    Private Function GetLowfrequencyRise(Data As IEnumerable(Of EISValue), TransferFunction As String, ByRef Angle As Double, ByRef MaxRealValue As Double) As Boolean

        Dim iCount As Integer = Data.Count - 1
        Dim dCoef(1) As Double
        Dim cDataR As New List(Of Double)
        Dim cDataI As New List(Of Double)
        ' For admittance, the window runs back from the last point and the imaginary part keeps
        ' its sign. Otherwise it starts at index 0 and the imaginary part is negated, so a rise
        ' gives a positive slope in both cases.
        For i As Integer = 0 To 3
            Dim tIndex As Integer, dir As Integer
            If TransferFunction = "Admittance" Then
                tIndex = iCount - i
                dir = 1
            Else
                tIndex = i
                dir = -1
            End If
            cDataR.Add(Data(tIndex).Real)
            cDataI.Add(dir * Data(tIndex).Imaginary)
        Next

        ' dCoef(0) is used as the slope from here on; the R² value measures how straight the four
        ' points are.
        LinearRegression.GetRegression({cDataR.ToArray, cDataI.ToArray}, dCoef)
        Dim tRSquare As Double = LinearRegression.RSquare({cDataR.ToArray, cDataI.ToArray}, dCoef)

        Dim dAngle As Double = Math.Atan(dCoef(0))
        ' A rise needs all three: R² above 0.3, a positive slope, and an angle above 10 degrees.
        ' For example, a slope of 1 gives 45 degrees and passes if R² is high enough, while a
        ' slope of 0.1 gives about 5.7 degrees and fails.
        Dim bLowfrequencyRise As Boolean = (tRSquare > 0.3 AndAlso dCoef(0) > 0.0 AndAlso dAngle / Math.PI * 180.0 > 10)
        Angle = dAngle

        If bLowfrequencyRise Then
            Dim dNewCoef(1) As Double
            dCoef.CopyTo(dNewCoef, 0)
            Dim k As Integer = 0
            ' Slides the four-point window inward two points at a time until its slope differs
            ' from the first slope by more than 15 percent, or the window nears the far end. For
            ' example, a first slope of 1.0 and a slope of 1.2 at k = 4 stop the loop with k = 4.
            Do
                k += 2
                cDataR.Clear()
                cDataI.Clear()
                For i As Integer = k To k + 3
                    Dim tIndex As Integer, dir As Integer
                    If TransferFunction = "Admittance" Then
                        tIndex = iCount - i
                        dir = 1
                    Else
                        tIndex = i
                        dir = -1
                    End If
                    cDataR.Add(Data(tIndex).Real)
                    cDataI.Add(dir * Data(tIndex).Imaginary)
                Next
                LinearRegression.GetRegression({cDataR.ToArray, cDataI.ToArray}, dNewCoef)
            Loop Until (Math.Abs(dNewCoef(0) / dCoef(0) - 1.0) > 0.15) OrElse k > (Data.Count - 6)
            Dim dMaxReal As Double
            ' The point at offset k from the examined end marks where the straight tail ends. Its
            ' real part is later subtracted in the Warburg estimate.
            If TransferFunction = "Admittance" Then
                dMaxReal = Data(iCount - k).Real
            Else
                dMaxReal = Data(k).Real
            End If
            MaxRealValue = dMaxReal

        Else

            If TransferFunction = "Admittance" Then
                MaxRealValue = Data(iCount).Real
            Else
                MaxRealValue = Data(0).Real
            End If

        End If

        Return bLowfrequencyRise

    End Function

    ''' <summary>
    ''' Estimates the series offset as the mean real part of three consecutive points. For
    ''' admittance these are indices 0 to 2. For impedance they are EndIndex down to EndIndex - 2,
    ''' and for any other plane they are the last three points.
    ''' </summary>
    Private Function GetOffset(Data As IEnumerable(Of EISValue), TransferFunction As String, EndIndex As Integer) As Double

        Dim cValues As New List(Of Double)
        ' Only impedance honours EndIndex. This lets GetImpedanceResult skip the trailing points
        ' that GetInductivity found with positive imaginary part.
        Dim iStartValue As Integer = If(TransferFunction = "Impedance", EndIndex, Data.Count - 1)
        For i As Integer = 0 To 2
            Dim tIndex As Integer
            If TransferFunction = "Admittance" Then
                tIndex = i
            Else
                tIndex = iStartValue - i
            End If
            cValues.Add(Data(tIndex).Real)
        Next

        Return cValues.Average

    End Function

    ''' <summary>
    ''' Places the circles side by side from the offset onward: each circle starts where the
    ''' previous one ended, and its diameter is twice the distance from that start to the marker's
    ''' centre. For example, offset 10 and centres at 30 and 80 give widths 40 and 60, ending at 50
    ''' and then 110.
    ''' </summary>
    Private Function GetCircleWidths(Circles As WizardOptionResults.PositionSelectOptionResult, Offset As Double) As List(Of Double)

        Dim tLastEnd As Double = Offset
        Dim cWidths As New List(Of Double)

        For i As Integer = 0 To Circles.Values.Count - 1
            Dim dMiddle As Double = Circles.Values(i).GetAbsolutePosition(Circles).Item1
            Dim dDiameter As Double = 2.0 * (dMiddle - tLastEnd)
            cWidths.Add(dDiameter)
            tLastEnd += dDiameter
        Next

        Return cWidths

    End Function

    ''' <summary>
    ''' For each marker, picks the impedance point with negative imaginary part whose real part lies
    ''' closest to the centre. Only indices 0 through HighFreqOffset are searched. The point's
    ''' height and frequency then give an exponent and an effective time constant.
    ''' </summary>
    Private Function GetCircleCapacities(Spectrum As ImpedanceSpectrum, Circles As WizardOptionResults.PositionSelectOptionResult, Widths As List(Of Double), HighFreqOffset As Integer) As List(Of Tuple(Of Double, Double))

        Dim cReturn As New List(Of Tuple(Of Double, Double))
        Dim cAlphaList As New List(Of Double)

        For i As Integer = 0 To Circles.Values.Count - 1
            Dim tMiddle As Double = Circles.Values(i).GetAbsolutePosition(Circles).Item1

            Dim tSmallestDistance As Double = Double.PositiveInfinity
            Dim tSmallestDistanceIndex As Integer = -1

            For j As Integer = HighFreqOffset To 0 Step -1
                If Spectrum.Data(j).Impedance.Imaginary < 0.0 Then
                    If Math.Abs(Spectrum.Data(j).Impedance.Real - tMiddle) < tSmallestDistance Then
                        tSmallestDistance = Math.Abs(Spectrum.Data(j).Impedance.Real - tMiddle)
                        tSmallestDistanceIndex = j
                    End If
                End If
            Next

            ' Height over radius measures how flattened the arc is. It is mapped linearly by the
            ' two constants and clamped to 0.4 through 1. For example, height 15 on width 40 gives
            ' 0.75, which maps to about 0.81 and stays unclamped.
            Dim tAlpha As Double = -Spectrum.Data(tSmallestDistanceIndex).Impedance.Imaginary / (Widths(i) / 2.0)
            tAlpha = (tAlpha + 0.23718) / 1.21924
            tAlpha = Math.Min(Math.Max(tAlpha, 0.4), 1)
            ' Combines the width, the frequency of the chosen point and the exponent into the
            ' effective time constant. With an exponent of 1 this reduces to 1 / (2π·f·width).
            Dim tTauEff As Double = (1.0 / (Widths(i) * 2.0 * Math.PI * Spectrum.Data(tSmallestDistanceIndex).Impedance.Frequency)) ^ tAlpha * Widths(i) ^ (tAlpha - 1)
            cReturn.Add(Tuple.Create(tTauEff, tAlpha))
            cAlphaList.Add(tAlpha)

        Next

        Return cReturn

    End Function
    ''' <summary>
    ''' Estimates the value of the element that models the low-frequency rise, using the first four
    ''' points. For a non-Warburg rise each point contributes -1 / (ω·Z''). For a Warburg rise each
    ''' point contributes both (Z' - MaxRealValue)·√ω and -Z''·√ω, and all eight values are
    ''' averaged.
    ''' </summary>
    Private Function GetPolarizationValue(Spectrum As ImpedanceSpectrum, isWarburg As Boolean, MaxRealValue As Double) As Double

        If Not isWarburg Then
            Dim cPValueList As New List(Of Double)
            For i As Integer = 0 To 3
                Dim dPValue As Double = -(1.0 / (Math.PI * 2.0 * Spectrum.Data(i).Impedance.Frequency * Spectrum.Data(i).Impedance.Imaginary))
                cPValueList.Add(dPValue)
            Next
            Return cPValueList.Average
        Else
            Dim cPValueList As New List(Of Double)

            For i As Integer = 0 To 3
                Dim dPValue As Double = (Spectrum.Data(i).Impedance.Real - MaxRealValue) * Math.Sqrt(Spectrum.Data(i).Impedance.Frequency * 2.0 * Math.PI)
                Dim dPValue2 As Double = -Spectrum.Data(i).Impedance.Imaginary * Math.Sqrt(Spectrum.Data(i).Impedance.Frequency * 2.0 * Math.PI)
                cPValueList.Add(dPValue)
                cPValueList.Add(dPValue2)
            Next
            Return cPValueList.Average
        End If

    End Function

    ''' <summary>
    ''' Walks back from the last point while the imaginary part is positive, collecting ω and Z''
    ''' pairs. EndIndex ends on the first point from the end with non-positive imaginary part, even
    ''' when False is returned. More than two such points count as inductive, and the inductance is
    ''' the mean of Z''/ω. For example, Z'' = 0.0628 at 1 kHz gives about 1e-5.
    ''' </summary>
    Private Function GetInductivity(Spectrum As ImpedanceSpectrum, ByRef EndIndex As Integer, ByRef Inductance As Double) As Boolean

        EndIndex = Spectrum.Data.Count - 1
        Dim iCounter As Integer = 0

        Dim cL As New List(Of Tuple(Of Double, Double))

        ' The loop assumes a non-positive imaginary part exists somewhere before index 0 is
        ' passed.
        Do While Spectrum.Data(EndIndex).Impedance.Imaginary > 0.0
            If Spectrum.Data(EndIndex).Impedance.Imaginary > 0.0 Then
                iCounter += 1
                cL.Add(Tuple.Create(Spectrum.Data(EndIndex).Impedance.Frequency * 2.0 * Math.PI, Spectrum.Data(EndIndex).Impedance.Imaginary))
            End If
            EndIndex -= 1
        Loop

        If iCounter > 2 Then
            GetInductivity = True
            Dim dInductance As Double = cL.Average(Function(c) c.Item2 / c.Item1)
            Inductance = dInductance
        Else
            GetInductivity = False
        End If

    End Function
    ''' <summary>
    ''' Builds the impedance-plane model. The parts are an optional series resistor "R", an optional
    ''' inductor "I", one "(R)(P)" block per circle, and an optional low-frequency element at the
    ''' end. Blocks are joined by "-", and parameters are appended in the same order.
    ''' </summary>
    Private Function GetImpedanceResult(Spectrum As ImpedanceSpectrum, circles As WizardOptionResults.PositionSelectOptionResult, fOpts As WizardOptionResults.CheckboxOptionResult) As WizardResult

        Dim data = Spectrum.Data.Select(Function(d) d.Impedance)

        Dim iArrayEnd As Integer = Spectrum.Data.Count - 1

        ' Get rid of any low-frequency rise
        Dim tMaxRealValue As Double, tAngle As Double
        ' The checkbox gates both tail detections; AndAlso skips the helper calls entirely when it
        ' is unchecked.
        Dim bLowFrequencyRise As Boolean = fOpts.Value AndAlso GetLowfrequencyRise(data, "Impedance", tAngle, tMaxRealValue)

        Dim dPValue As Double = 0.0
        Dim isWaburg As Boolean = False
        If bLowFrequencyRise Then
            ' A rise whose angle lies around 45 degrees, within 42 to 48, is treated as
            ' Warburg-like. It then replaces the last circle's block instead of adding a separate
            ' element.
            isWaburg = InRange(tAngle / Math.PI * 180.0, 42, 48)
            dPValue = GetPolarizationValue(Spectrum, isWaburg, tMaxRealValue)
        End If

        Dim iHighFrequencyOffset As Integer = iArrayEnd
        Dim dInductance As Double
        ' When the checkbox is set, GetInductivity moves iHighFrequencyOffset back past the
        ' positive-imaginary tail even if it finds too few points. GetOffset then uses the moved
        ' index either way.
        Dim bInductivity As Boolean = fOpts.Value AndAlso GetInductivity(Spectrum, iHighFrequencyOffset, dInductance)

        ' Get any offset
        Dim dOffset As Double = GetOffset(data, "Impedance", iHighFrequencyOffset)

        ' Define circle widths
        Dim dMax = Spectrum.Data.Select(Function(d) d.Impedance.Real).Aggregate(New With {.Max = Double.NegativeInfinity, .Min = Double.PositiveInfinity},
            Function(r, curr)
                ' Collects the minimum and maximum real part in one pass; only their difference is
                ' used below.
                r.Max = Math.Max(r.Max, curr)
                r.Min = Math.Min(r.Min, curr)
                Return New With {r.Max, r.Min}
            End Function)
        ' The offset is kept only when it exceeds 0.5 percent of the real-part span. For example,
        ' offset 2 on a span of 400 is exactly 0.5 percent and is dropped, while offset 3 is kept.
        ' Otherwise the circles start at zero.
        Dim bOffset As Boolean = dOffset / (dMax.Max - dMax.Min) * 100.0 > 0.5
        Dim dWidths As List(Of Double) = GetCircleWidths(circles, If(bOffset, dOffset, 0.0))

        ' The inductive tail is excluded from the nearest-point search only when an inductance was
        ' actually detected; otherwise all points are searched.
        Dim dCapacities As List(Of Tuple(Of Double, Double)) = GetCircleCapacities(Spectrum, circles, dWidths, If(bInductivity, iHighFrequencyOffset, Spectrum.Data.Count - 1))

        ' Write everything together
        Dim tFitString As New System.Text.StringBuilder
        Dim tFitParams As New List(Of Double)

        If bOffset Then
            tFitString.Append("R")
            tFitParams.Add(dOffset)
        End If

        If bInductivity Then
            tFitString.Append("I")
            tFitParams.Add(dInductance)
        End If

        ' The upper bound drops by one in the Warburg case, so the last circle gets "(RW)(P)"
        ' below instead of "(R)(P)". For example, two circles with an offset give
        ' "R-(R)(P)-(RW)(P)".
        For i As Integer = 0 To circles.Values.Count - If(bLowFrequencyRise AndAlso isWaburg, 2, 1)
            If tFitString.Length > 0 Then tFitString.Append("-")
            tFitString.Append("(R)(P)")
        Next

        If bLowFrequencyRise AndAlso isWaburg Then
            If tFitString.Length > 0 Then tFitString.Append("-")
            tFitString.Append("(RW)(P)")
        ElseIf bLowFrequencyRise Then
            If tFitString.Length > 0 Then tFitString.Append("-")
            tFitString.Append("P")
        End If

        ' The parameter order must follow the token order. Each circle adds width, time constant
        ' and exponent. In the Warburg case the polarization value sits between the last circle's
        ' width and its time constant.
        For i As Integer = 0 To circles.Values.Count - 1
            tFitParams.Add(dWidths(i))
            If bLowFrequencyRise Then
                If isWaburg AndAlso i = circles.Values.Count - 1 Then
                    tFitParams.Add(dPValue)
                End If
            End If
            tFitParams.Add(dCapacities(i).Item1)
            tFitParams.Add(dCapacities(i).Item2)
        Next
        ' A non-Warburg rise adds the trailing "P" parameters: the polarization value and an
        ' exponent equal to the angle divided by 90 degrees, floored at 0.4. For example, 30
        ' degrees gives 0.333, which becomes 0.4, and 60 degrees gives 0.667.
        If bLowFrequencyRise AndAlso Not isWaburg Then
            tFitParams.Add(dPValue)
            tAngle = tAngle / Math.PI * 180.0 / 90.0
            tAngle = Math.Max(tAngle, 0.4)
            tFitParams.Add(tAngle)
        End If

        Return New WizardResult With {
            .AbortFit = False,
            .Circuit = tFitString.ToString,
            .ParameterValues = tFitParams
        }

    End Function
    ''' <summary>
    ''' Capacitance-plane counterpart of GetCircleCapacities. It searches all points with negative
    ''' imaginary part and clamps height over radius to 0.4 through 1 without the linear mapping.
    ''' The time constant is taken as the reciprocal of the chosen point's real part.
    ''' </summary>
    Private Function GetCircleTaus(cData As IEnumerable(Of EISValue), Circles As WizardOptionResults.PositionSelectOptionResult, Widths As List(Of Double)) As List(Of Tuple(Of Double, Double))

        Dim cReturn As New List(Of Tuple(Of Double, Double))
        Dim cAlphaList As New List(Of Double)

        For i As Integer = 0 To Circles.Values.Count - 1
            Dim tMiddle As Double = Circles.Values(i).GetAbsolutePosition(Circles).Item1

            Dim tSmallestDistance As Double = Double.PositiveInfinity
            Dim tSmallestDistanceIndex As Integer = -1

            For j As Integer = cData.Count - 1 To 0 Step -1
                If cData(j).Imaginary < 0.0 Then
                    If Math.Abs(cData(j).Real - tMiddle) < tSmallestDistance Then
                        tSmallestDistance = Math.Abs(cData(j).Real - tMiddle)
                        tSmallestDistanceIndex = j
                    End If
                End If
            Next

            Dim tAlpha As Double = -cData(tSmallestDistanceIndex).Imaginary / (Widths(i) / 2.0)
            tAlpha = Math.Min(Math.Max(tAlpha, 0.4), 1)
            Dim tTauEff As Double = 1 / cData(tSmallestDistanceIndex).Real
            cReturn.Add(Tuple.Create(tTauEff, tAlpha))
            cAlphaList.Add(tAlpha)

        Next

        Return cReturn

    End Function

    ''' <summary>
    ''' Gives starting values for the extra Cole-Cole element used for a capacitance-plane rise. The
    ''' time constant comes from interpolating, by the rise angle in degrees, between the first
    ''' point's frequency and one hundredth of it. The width comes from interpolating, on a log
    ''' scale, between the real-part span and 100 times that span.
    ''' </summary>
    Private Function GetLowFrequencyColeCole(cData As IEnumerable(Of EISValue), Angle As Double) As Tuple(Of Double, Double)

        Dim dAngle As Double = Angle / Math.PI * 180.0
        Dim dFreq As Double = cData(0).Frequency
        Dim dTauE As Double = 1.0 / (10.0 ^ Interpolate(dAngle, 90.0, 10.0, Math.Log10(dFreq / 100.0), Math.Log10(dFreq)))
        Dim dDiameter As Double = cData.Select(Function(d) d.Real).Max - cData.Select(Function(d) d.Real).Min
        Dim dWidth As Double = 10.0 ^ Interpolate(dAngle, 10.0, 90.0, Math.Log10(dDiameter), Math.Log10(dDiameter * 100.0))

        Return Tuple.Create(dWidth, dTauE)

    End Function

    ''' <summary>
    ''' Builds the complex capacitance model from the converted data. It has an optional "(C)" for
    ''' the offset and one "(Co)" per circle, each with width, time constant and exponent. A rise
    ''' adds one more "(Co)" whose parameters come from GetLowFrequencyColeCole, with a fixed
    ''' exponent of 1.0.
    ''' </summary>
    Private Function GetCapacitanceResult(Spectrum As ImpedanceSpectrum, circles As WizardOptionResults.PositionSelectOptionResult, fOpts As WizardOptionResults.CheckboxOptionResult) As WizardResult

        Dim tConv As New clsCapacitanceConverter
        Dim data = tConv.ConvertData(Spectrum.Data.Select(Function(d) d.Impedance))

        Dim iArrayEnd As Integer = Spectrum.Data.Count - 1

        ' Get rid of any low-frequency rise
        Dim tMaxRealValue As Double, tAngle As Double
        ' The capacitance data is searched for a rise starting at index 0, with the imaginary part
        ' negated as in the impedance case.
        Dim bLowFrequencyRise As Boolean = fOpts.Value AndAlso GetLowfrequencyRise(data, "Complex Capacitance", tAngle, tMaxRealValue)

        Dim tCoCole As Tuple(Of Double, Double) = Nothing
        If bLowFrequencyRise Then
            tCoCole = GetLowFrequencyColeCole(data, tAngle)
        End If

        ' Get any offset
        Dim dOffset As Double = GetOffset(data, "Impedance", data.Count - 1)

        ' Define circle widths
        Dim dMax As Double = data.Select(Function(d) d.Real).Max - data.Select(Function(d) d.Real).Min
        ' The same 0.5 percent rule as in the impedance plane, applied to the offset averaged from
        ' the last three converted points.
        Dim bOffset As Boolean = dOffset / dMax * 100.0 > 0.5
        Dim dWidths As List(Of Double) = GetCircleWidths(circles, If(bOffset, dOffset, 0.0))

        Dim dCapacities As List(Of Tuple(Of Double, Double)) = GetCircleTaus(data, circles, dWidths)

        ' Write everything together
        Dim tFitString As New System.Text.StringBuilder
        Dim tFitParams As New List(Of Double)

        If bOffset Then
            tFitString.Append("(C)")
            tFitParams.Add(dOffset)
        End If

        For i As Integer = 0 To circles.Values.Count - 1
            tFitString.Append("(Co)")
        Next

        If bLowFrequencyRise Then
            tFitString.Append("(Co)")
        End If

        For i As Integer = 0 To circles.Values.Count - 1
            tFitParams.Add(dWidths(i))
            tFitParams.Add(dCapacities(i).Item1)
            tFitParams.Add(dCapacities(i).Item2)
        Next

        If bLowFrequencyRise Then
            tFitParams.Add(tCoCole.Item1)
            tFitParams.Add(tCoCole.Item2)
            tFitParams.Add(1.0)
        End If

        Return New WizardResult With {
            .AbortFit = False,
            .Circuit = tFitString.ToString,
            .ParameterValues = tFitParams
        }

    End Function

    ''' <summary>
    ''' Estimates the value of the element for the admittance-plane rise from the last four points.
    ''' Each point gives Y''/(2π·f) and is scaled by a factor that falls exponentially with the
    ''' exponent. The exponent is the rise angle over 90 degrees, floored at 0.4. The four results
    ''' are averaged.
    ''' </summary>
    Private Function GetHighFrequencyCPE(aData As IEnumerable(Of EISValue), angle As Double) As Double

        Dim iCount As Integer = aData.Count

        angle = angle / Math.PI * 180.0 / 90.0
        angle = Math.Max(angle, 0.4)

        Dim cList As New List(Of Double)

        ' The loop reads the last four indices, so at least four points are needed.
        For i As Integer = iCount - 1 To iCount - 4 Step -1
            Dim dVal As Double = 1.0 / (2 * Math.PI * aData(i).Frequency * (1.0 / aData(i).Imaginary))
            dVal = 9065353.75 * Math.Exp(-16.0359891 * angle) * dVal
            cList.Add(dVal)
        Next

        Return cList.Average

    End Function

    ''' <summary>
    ''' Admittance-plane counterpart of GetCircleCapacities. It picks points with positive imaginary
    ''' part, works with the reciprocal of each width, and uses the same linear mapping and clamping
    ''' for the exponent.
    ''' </summary>
    Private Function GetAdmittanceCapacities(aData As IEnumerable(Of EISValue), Circles As WizardOptionResults.PositionSelectOptionResult, Widths As List(Of Double), HighFreqOffset As Integer) As List(Of Tuple(Of Double, Double))

        Dim cReturn As New List(Of Tuple(Of Double, Double))
        Dim cAlphaList As New List(Of Double)

        For i As Integer = 0 To Circles.Values.Count - 1
            Dim tMiddle As Double = Circles.Values(i).GetAbsolutePosition(Circles).Item1

            Dim tSmallestDistance As Double = Double.PositiveInfinity
            Dim tSmallestDistanceIndex As Integer = -1

            For j As Integer = HighFreqOffset To 0 Step -1
                If aData(j).Imaginary > 0.0 Then
                    If Math.Abs(aData(j).Real - tMiddle) < tSmallestDistance Then
                        tSmallestDistance = Math.Abs(aData(j).Real - tMiddle)
                        tSmallestDistanceIndex = j
                    End If
                End If
            Next

            Dim dEPS As Double = 1.0 / Widths(i)
            Dim tAlpha As Double = aData(tSmallestDistanceIndex).Imaginary / (Widths(i) / 2.0)
            tAlpha = (tAlpha + 0.23718) / 1.21924
            tAlpha = Math.Min(Math.Max(tAlpha, 0.4), 1)

            ' Same formula as in the impedance plane, with width replaced by its reciprocal dEPS.
            Dim tTauEff As Double = (1.0 / (dEPS * 2.0 * Math.PI * aData(tSmallestDistanceIndex).Frequency)) ^ tAlpha * dEPS ^ (tAlpha - 1)
            cReturn.Add(Tuple.Create(tTauEff, tAlpha))
            cAlphaList.Add(tAlpha)

        Next

        Return cReturn

    End Function

    ''' <summary>
    ''' Builds the admittance model. The optional "(R)" takes the reciprocal of the offset, each
    ''' "(RP)" takes the reciprocal width plus time constant and exponent, and a rise adds "(P)"
    ''' with the CPE value and exponent. Widths are measured in admittance, so reciprocals turn them
    ''' into resistances.
    ''' </summary>
    Private Function GetAdmittanceResult(Spectrum As ImpedanceSpectrum, circles As WizardOptionResults.PositionSelectOptionResult, fOpts As WizardOptionResults.CheckboxOptionResult) As WizardResult

        Dim tConv As New clsAdmittanceConverter
        Dim data = tConv.ConvertData(Spectrum.Data.Select(Function(d) d.Impedance))

        Dim iArrayEnd As Integer = Spectrum.Data.Count - 1

        ' Get rid of any low-frequency rise
        Dim tMaxRealValue As Double, tAngle As Double
        ' For admittance the rise is searched from the last point backward, so the end it detects
        ' differs from the other planes.
        Dim bLowFrequencyRise As Boolean = fOpts.Value AndAlso GetLowfrequencyRise(data, "Admittance", tAngle, tMaxRealValue)

        Dim dHighFrequencyCPE As Double
        ' dHighFrequencyCPE is only assigned here and only read under the same condition further
        ' down.
        If bLowFrequencyRise Then
            dHighFrequencyCPE = GetHighFrequencyCPE(data, tAngle)
        End If

        ' Get any offset
        Dim dOffset As Double = GetOffset(data, "Admittance", data.Count - 1)

        ' Define circle widths
        Dim dMax As Double = data.Select(Function(d) d.Real).Max() - data.Select(Function(d) d.Real).Min
        Dim bOffset As Boolean = dOffset / dMax * 100.0 > 0.5
        Dim dWidths As List(Of Double) = GetCircleWidths(circles, If(bOffset, dOffset, 0.0))

        Dim dCapacities As List(Of Tuple(Of Double, Double)) = GetAdmittanceCapacities(data, circles, dWidths, data.Count - 1)

        ' Write everything together
        Dim tFitString As New System.Text.StringBuilder
        Dim tFitParams As New List(Of Double)

        If bOffset Then
            tFitString.Append("(R)")
            tFitParams.Add(1.0 / dOffset)
        End If

        For i As Integer = 0 To circles.Values.Count - 1
            tFitString.Append("(RP)")
        Next

        If bLowFrequencyRise Then
            tFitString.Append("(P)")
        End If

        For i As Integer = 0 To circles.Values.Count - 1
            tFitParams.Add(1.0 / dWidths(i))
            tFitParams.Add(dCapacities(i).Item1)
            tFitParams.Add(dCapacities(i).Item2)
        Next

        If bLowFrequencyRise Then
            tFitParams.Add(dHighFrequencyCPE)
            tAngle = tAngle / Math.PI * 180.0 / 90.0
            tAngle = Math.Max(tAngle, 0.4)
            tFitParams.Add(tAngle)
        End If

        Return New WizardResult With {
            .AbortFit = False,
            .Circuit = tFitString.ToString,
            .ParameterValues = tFitParams
        }

    End Function

    ''' <summary>
    ''' Reads the four answers by key and dispatches on the chosen plane. An unrecognised plane
    ''' yields a result with AbortFit set. Frequency limits, parameter names, parameter limits, the
    ''' transfer function and the weighting mode are then set on every result before it is returned.
    ''' </summary>
    Public Overrides Function RetrieveFitSetup(InputSpectrum As ImpedanceSpectrum, OptionValues As Dictionary(Of String, WizardOptionResults.OptionResultBase)) As WizardResult

        Dim TransferFunction As WizardOptionResults.MultipleChoiceOptionResult = OptionValues("TransferFunction").ToMultipleChoiceOptionResult
        Dim iCircleCount As WizardOptionResults.NumericOptionResult = OptionValues("CircleCount").ToNumericOptionResult
        Dim fOpts As WizardOptionResults.CheckboxOptionResult = OptionValues("Additional").ToCheckboxOptionResult
        Dim circles As WizardOptionResults.PositionSelectOptionResult = OptionValues("CirclePositions").ToPositionSelectOptionResult

        Dim FitResult As WizardResult

        If TransferFunction.Value = "Impedance" Then
            FitResult = GetImpedanceResult(InputSpectrum, circles, fOpts)
        ElseIf TransferFunction.Value = "Complex Capacitance" Then
            FitResult = GetCapacitanceResult(InputSpectrum, circles, fOpts)
        ElseIf TransferFunction.Value = "Admittance" Then
            FitResult = GetAdmittanceResult(InputSpectrum, circles, fOpts)
        Else
            FitResult = New WizardResult
            FitResult.AbortFit = True
        End If

        FitResult.LowerFrequencyLimit = Double.NegativeInfinity
        FitResult.UpperFrequencyLimit = Double.PositiveInfinity
        FitResult.NewParameterNames = Nothing ' Do not change parameternames
        FitResult.ParameterLowerLimits = Nothing ' Set all parameter limits to default values
        FitResult.ParameterUpperLimits = Nothing ' Set all parameter limits to default values
        FitResult.TransferFunction = TransferFunction.Value ' Carry on with the selected transfer function
        ' The same weighting mode is applied to every plane.
        FitResult.WeightMode = "Proportional Weighting" ' Use weighting

        Return FitResult

    End Function

End Class
