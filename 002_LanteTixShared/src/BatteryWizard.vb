' Builds a starting equivalent circuit, initial parameter values and parameter names for fitting
' an impedance spectrum, with no user options. RetrieveFitSetup splits the active points into
' frequency, real and imaginary arrays and walks back from the last index to find izero, where the
' imaginary part stops being positive. From there it decides three things: whether an inductive
' branch is needed, whether the first points form a sloped diffusion tail, and whether the span up
' to izero holds one or two RC arcs. The circuit string and the parameter lists grow in matching
' order, so each value lines up with its name.
Imports quasaNia.telnoVan.Fitting
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.Wizard
Imports System.Drawing

Public Class BatteryWizard
    Inherits LanteTixPlugin_Wizard

    Public Const PluginName As String = "Battery Non-Interactive"

    ''' <summary>
    ''' Returns an empty result, so this wizard adds nothing after the fit.
    ''' </summary>
    Public Overrides Function GetFurtherEvaluation(InputSpectrum As ImpedanceSpectrum, WizardOptions As Dictionary(Of String, WizardOptionResults.OptionResultBase), FitResults As WizardFitResults) As FurtherEvaluationResult
        Return New FurtherEvaluationResult
    End Function

    ''' <summary>
    ''' The list is empty, which matches IsInteractive returning False.
    ''' </summary>
    Public Overrides Function GetOptions(InputSpectrum As ImpedanceSpectrum) As List(Of WizardOptions.WizardOptionBase)
        Return New List(Of WizardOptions.WizardOptionBase) _
        From {}
    End Function

    Public Overrides ReadOnly Property Name As String
        Get
            Return PluginName
        End Get
    End Property

    ''' <summary>
    ''' Treats each imaginary value as omega times L and averages X/(2πf) over all points, e.g.
    ''' X=0.01 at 1000 Hz gives about 1.59e-6.
    ''' </summary>
    Private Function GetAverageL(data As Double()()) As Double
        Dim sum As Double = 0
        For i As Integer = 0 To data(0).Count - 1
            Dim l As Double = data(2)(i) / (data(0)(i) * 2 * Math.PI)
            sum += l
        Next i
        sum /= data(0).Count
        Return sum
    End Function

    Public Overrides Function RetrieveFitSetup(InputSpectrum As ImpedanceSpectrum, OptionValues As Dictionary(Of String, WizardOptionResults.OptionResultBase)) As WizardResult

        Dim imps = InputSpectrum.Data.GetPart(EISDataPart.Active)
        Dim f = imps.Select(Function(d) d.Impedance.Frequency).ToArray
        Dim r = imps.Select(Function(d) d.Impedance.Real).ToArray
        Dim i = imps.Select(Function(d) d.Impedance.Imaginary).ToArray

        ' From here on, dat(0) is frequency, dat(1) is real and dat(2) is imaginary.
        Dim dat() = {f, r, i}

        Dim izero As Integer = dat(0).Count - 1
        Dim inductivityCount As Integer = 0

        ' The inner If is always true, so the count equals the steps taken; e.g. last index 9 with
        ' imaginary values -0.2, 0.1, 0.3, 0.5 at indices 6 to 9 leaves izero=6 and a count of 3.
        While (izero > 0 AndAlso dat(2)(izero) > 0)

            If dat(2)(izero) > 0 Then
                inductivityCount += 1
            End If

            izero -= 1

        End While

        ' Two or fewer positive points at the end are ignored rather than modelled.
        Dim doInductivity As Boolean = (inductivityCount > 2)

        ' With fewer than three points before the crossing, the whole spectrum is fitted as a
        ' series R and L.
        If izero < 3 Then

            Dim result As New WizardResult()
            With result
                .Circuit = "RI"
                .ParameterValues = {dat(1).Average, GetAverageL(dat)}.ToList
                .NewParameterNames = {"Resistance", "Inductivity"}.ToList
                .AdditionalInfos.Add("Inductivity detected", "Yes, exclusively")
                .TransferFunction = "Impedance"
                .ParameterLowerLimits = Nothing
                .ParameterUpperLimits = Nothing
                .WeightMode = "Proportional Weighting"
            End With
            Return result

        End If

        Dim x As New List(Of Double)
        Dim y As New List(Of Double)

        ' Fits -imaginary against real over indices 0 to 3, which exist because izero is at least
        ' 3 here; pp(0) is used as the slope.
        For k As Integer = 0 To 3

            x.Add(dat(1)(k))
            y.Add(-dat(2)(k))

        Next

        Dim pp(0 To 1) As Double
        LinearRegression.GetRegression({x.ToArray, y.ToArray}, pp)

        ' A positive slope marks diffusion. The slope angle in degrees divided by 90 gives alpha,
        ' so a slope of 1 gives 45° and alpha 0.5, with a floor of 0.3.
        Dim doDiffusion As Boolean = pp(0) > 0
        Dim diffusionAlpha As Double = Math.Atan(pp(0))
        diffusionAlpha = (diffusionAlpha / Math.PI * 180) / 90
        diffusionAlpha = Math.Max(diffusionAlpha, 0.3)

        Dim ri As Integer

        Dim cut As Double

        If doDiffusion Then

            Dim pp2(0 To 1) As Double
            pp.CopyTo(pp2, 0)

            Dim i2 As Integer = 0

            ' A four-point window moves by two points until the local slope differs from the first
            ' one by more than 15%, or the window would pass izero. That index marks where the
            ' diffusion tail ends.
            Do While i2 <= izero - 5

                i2 += 2

                x.Clear()
                y.Clear()

                For k As Integer = i2 To i2 + 3

                    x.Add(dat(1)(k))
                    y.Add(-dat(2)(k))

                Next

                LinearRegression.GetRegression({x.ToArray, y.ToArray}, pp2)

                If Math.Abs(pp2(0) / pp(0) - 1) > 0.15 Then
                    Exit Do
                End If

            Loop

            ' ri and cut mark where the arc region starts; without diffusion it starts at the
            ' first point.
            cut = dat(1)(i2)
            ri = i2

        Else

            cut = dat(1)(0)
            ri = 0

        End If

        ' The Take count reduces to izero-ri. n is the deepest negative imaginary value in
        ' ri..izero-1 divided by the real span, a height-to-width ratio. A single semicircle gives
        ' 0.5, so depth 0.02 over a span of 0.05 (n=0.4) picks one arc.
        Dim n As Double = Math.Abs(dat(2).Skip(ri).Take(dat(2).Count - (dat(2).Count - izero) - ri).Min / (dat(1)(izero) - cut))

        Dim parVals As New List(Of Double)
        Dim circuitBuilder As New System.Text.StringBuilder
        Dim names As New List(Of String)

        circuitBuilder.Append("R")
        ' The real part at the zero crossing becomes the series resistance.
        parVals.Add(dat(1)(izero))
        names.Add("Bulk Resistance")

        If doInductivity Then
            circuitBuilder.Append("-(R)(I)")

            Dim lastIndex As Integer = dat(0).Count - 1
            ' Inductance comes from the mean X/(2πf) of the last two points.
            Dim l1 As Double = dat(2)(lastIndex) / (2 * Math.PI * dat(0)(lastIndex))
            Dim l2 As Double = dat(2)(lastIndex - 1) / (2 * Math.PI * dat(0)(lastIndex - 1))

            parVals.Add(2 * Math.Abs(dat(1)(izero) - dat(1)(ri)))
            names.Add("Inductive resistance")

            parVals.Add((l1 + l2) / 2)
            names.Add("Inductivity")
        End If

        If n > 0.375 Then

            circuitBuilder.Append("-(R)(C)")

            Dim cell1 = Math.Abs(dat(1)(izero) - dat(1)(ri))
            parVals.Add(cell1)

            names.Add("CT Resistance")

            ' re is the arc centre. The point whose real part is nearest to it is taken as the
            ' apex, where ωRC=1, so C=1/(ωR). IndexOf returns the first matching index.
            Dim re = dat(1)(izero) + cell1 / 2

            Dim highest4 = dat(1).OrderBy(Function(d) Math.Abs(d - re)).First

            Dim i4 = dat(1).ToList.IndexOf(highest4)
            Dim cdl1 = 1 / (dat(0)(i4) * 2 * Math.PI * cell1)
            parVals.Add(cdl1)

            names.Add("DL Capacitance")

        Else

            circuitBuilder.Append("-(R)(C)")

            ' Two arcs share the span equally, and their centres sit a quarter and three quarters
            ' of the way along it.
            Dim cell1 = Math.Abs(dat(1)(izero) - dat(1)(ri)) / 2
            parVals.Add(cell1)

            names.Add("CT Resistance 1")

            Dim re = dat(1)(izero) + cell1 / 2

            Dim highesti1 = dat(1).OrderBy(Function(d) Math.Abs(d - re)).First

            Dim i1 = dat(1).ToList.IndexOf(highesti1)
            Dim cdl1 = 1 / (dat(0)(i1) * 2 * Math.PI * cell1)
            parVals.Add(cdl1)

            names.Add("DL Capacitance 1")

            circuitBuilder.Append("-(R)(C)")

            parVals.Add(cell1)
            names.Add("CT Resistance 2")

            re = cell1 + dat(1)(izero) + cell1 / 2

            Dim highesti2 = dat(1).OrderBy(Function(d) Math.Abs(d - re)).First
            Dim i2 = dat(1).ToList.IndexOf(highesti2)
            Dim cdl2 = 1 / (dat(0)(i2) * 2 * Math.PI * cell1)
            parVals.Add(cdl2)

            names.Add("DL Capacitance 2")

        End If

        If doDiffusion Then

            circuitBuilder.Append("-P")

            ' Q=-1/(ω·Z'') at index 0. A negative imaginary part there gives a positive Q.
            parVals.Add(-(1 / (2 * Math.PI * dat(0)(0) * dat(2)(0))))
            names.Add("Diffusion CPE Q")


            parVals.Add(diffusionAlpha)
            names.Add("Diffusion CPE Alpha")

        End If

        Return New WizardResult() With {
                .Circuit = circuitBuilder.ToString,
                .ParameterValues = parVals,
                .TransferFunction = "Impedance",
                .NewParameterNames = names,
                .AdditionalInfos = New Dictionary(Of String, String) From {{"Number of semi circles", If(n > 0.375, "1", "2")},
                                                                           {"Polarization detected", doDiffusion.ToYesNo},
                                                                           {"Inductivity detected", doInductivity.ToYesNo}},
                .ParameterLowerLimits = Nothing,
                .ParameterUpperLimits = Nothing,
                .WeightMode = "Proportional Weighting"
            }
    End Function

    Public Overrides ReadOnly Property Title As String
        Get
            Return "Evaluate a Battery Spectrum"
        End Get
    End Property

    ''' <summary>
    ''' Non-interactive, so the wizard runs from RetrieveFitSetup alone, without an options step.
    ''' </summary>
    Public Overrides ReadOnly Property IsInteractive As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property Description() As String
        Get
            Return "Evaluates typical battery spectra in regards to their CT/DL semicircles, diffusion and inductive parts."
        End Get
    End Property

    Public Overrides ReadOnly Property DescriptionImage As Bitmap
        Get
            Return My.Resources.BatteryWizard
        End Get
    End Property

    Public Overrides ReadOnly Property SortIndex As Integer
        Get
            Return 2
        End Get
    End Property

End Class
