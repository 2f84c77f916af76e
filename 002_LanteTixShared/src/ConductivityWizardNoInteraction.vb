Imports LanteTix_SDK.Wizard
Imports LanteTix_SDK.Wizard.WizardOptionResults
Imports LanteTix_SDK.Wizard.WizardOptions
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports System.Drawing

Public Class ConductivityWizardNoInteraction
	Inherits LanteTixPlugin_Wizard

	Public Const PluginName = "Conductivity Non-Interactive"

#Region " LanteTix_Wizard implementation "
	Public Overrides Function GetFurtherEvaluation(InputSpectrum As ImpedanceSpectrum, WizardOptions As Dictionary(Of String, OptionResultBase), FitResults As WizardFitResults) As FurtherEvaluationResult
		Dim RetVal As New FurtherEvaluationResult

		' Relies on the fitted circuit naming its resistance "Resistance 1".
		Dim indexR1 = FitResults.ParameterNames.IndexOf("Resistance 1")

		' Without both metadata entries the result stays empty.
		If InputSpectrum.Metadata.Contains("Area") AndAlso InputSpectrum.Metadata.Contains("Thickness") Then
			Dim area = InputSpectrum.Metadata.Value("Area")
			Dim thickness = InputSpectrum.Metadata.Value("Thickness")

			' Conductivity is thickness / (R · area). With R = 100 Ω, thickness 0.1 and area 1
			' it gives 0.001. The S/cm label holds only with thickness in cm and area in cm².
			Dim conductivity = (1 / FitResults.ParameterValues(indexR1)) * thickness / area

			RetVal.OutputItems.Add("Conductivity [S/cm]", conductivity.ToString())
			RetVal.NewSecondaryParameters.Add("FreeVariable", Tuple.Create("Conductivity [S/cm]", conductivity))
		End If

		Return RetVal
	End Function

	Public Overrides Function GetOptions(InputSpectrum As ImpedanceSpectrum) As List(Of WizardOptions.WizardOptionBase)
		Return New List(Of WizardOptions.WizardOptionBase)
	End Function
	Public Overrides ReadOnly Property IsInteractive As Boolean
		Get
			Return False
		End Get
	End Property
	Public Overrides Function RetrieveFitSetup(InputSpectrum As ImpedanceSpectrum, OptionValues As Dictionary(Of String, OptionResultBase)) As WizardResult

		Dim TempDat As IEnumerable(Of EISDatapoint) = InputSpectrum.Data.GetPart(EISDataPart.Active)
		' Data(0) holds frequency, Data(1) the real part and Data(2) the imaginary part.
		Dim Data = {TempDat.Select(Function(d) d.Impedance.Frequency).ToArray(), TempDat.Select(Function(d) d.Impedance.Real).ToArray(), TempDat.Select(Function(d) d.Impedance.Imaginary).ToArray()}

		'Check, if we could have inductivity
		Dim cIndInd = Data(0).Count - 1
		Dim InductivitivyCount As Integer = 0


		' Walks back from the last point while the imaginary part is positive. cIndInd ends on
		' the last point at or below zero, or on index 0 if there is none.
		While cIndInd > 0 AndAlso Data(2)(cIndInd) > 0
			If Data(2)(cIndInd) > 0 Then
				InductivitivyCount += 1
			End If
			cIndInd -= 1
		End While

		Dim DetectInductivity As Boolean = False

		' One or two positive points are not taken as inductivity.
		If InductivitivyCount > 2 Then
			DetectInductivity = True
		End If

		Dim BulkResistor = Data(1)(cIndInd)

		'Do the capacitance estimation once again from this index
		Dim LowFreqX As New List(Of Double)
		Dim LowFreqY As New List(Of Double)
		' Needs at least four points. A positive slope of -Z'' over Z' is read as
		' polarization.
		For i As Integer = 0 To 3
			LowFreqX.Add(Data(1)(i))
			LowFreqY.Add(-Data(2)(i))
		Next
		Dim Coeffs(1) As Double
		quasaNia.telnoVan.Fitting.LinearRegression.GetRegression({LowFreqX.ToArray(), LowFreqY.ToArray()}, Coeffs)

		Dim Capacitivity As Boolean = If(Coeffs(0) > 0, True, False)
		Dim CapacitanceBulk = Math.Atan(Coeffs(0))

		'Find out, up to which frequency the capacitance is same-ish...
		Dim ResistorBulkX As Double = 0
		If Capacitivity Then
			Dim coeffs_next(1) As Double
			Coeffs.CopyTo(coeffs_next, 0)
			Dim i As Integer = 0
			' Slides a four-point window by two points until its slope differs from the first
			' fit by more than 15 percent, or the window nears the end. For a first slope of 2
			' that means leaving 1.7 to 2.3. The i <= Count - 6 check keeps the next window's
			' last index inside the arrays.
			Do While Not Math.Abs(coeffs_next(0) / Coeffs(0) - 1) > 0.15 AndAlso i <= Data(1).Count - 6
				i += 2
				LowFreqX.Clear()
				LowFreqY.Clear()
				For j As Integer = i To i + 3
					LowFreqX.Add(Data(1)(j))
					LowFreqY.Add(-Data(2)(j))
				Next
				quasaNia.telnoVan.Fitting.LinearRegression.GetRegression({LowFreqX.ToArray(), LowFreqY.ToArray()}, coeffs_next)
			Loop

			ResistorBulkX = Data(1)(i)
		Else
			ResistorBulkX = Data(1)(0)
		End If


		'Clever check for the bulk resistance...:
		'If we have a bulk resistance which is detectable in the spectrum, the "capacitive" part fitting will produce a negative slope.
		'If not, the capacitive part will produce a positive - but often quite small (e.g. 1e-12) - capacitance.
		'So this check of sign of the slope should work very reliably.

		LowFreqX.Clear()
		LowFreqY.Clear()
		Dim ind2 = cIndInd
		' Collects up to four points with a negative imaginary part, going back from cIndInd.
		' Index 0 is taken only when cIndInd is 0.
		Do
			If Data(2)(ind2) < 0 Then
				LowFreqX.Add(Data(1)(ind2))
				LowFreqY.Add(-Data(2)(ind2))
			End If
			ind2 -= 1
		Loop Until ind2 <= 0 Or LowFreqX.Count >= 4
		quasaNia.telnoVan.Fitting.LinearRegression.GetRegression({LowFreqX.ToArray(), LowFreqY.ToArray()}, Coeffs)
		Dim BulkCapacitivity As Boolean = If(Coeffs(0) < 0, True, False)
		' Turns the slope angle into a fraction of 90 degrees. A slope of 1 gives 45 degrees,
		' so 0.5, and values under 0.4 are raised to 0.4.
		CapacitanceBulk = CapacitanceBulk / Math.PI * 180 / 90
		CapacitanceBulk = Math.Max(CapacitanceBulk, 0.4)

		'Let's look for a possible condensator
		Dim LocalMin As New List(Of Integer)
		For i As Integer = 1 To Data(0).Count - 2
			Dim isLocalMin = True
			Dim CurrentValue = Data(2)(i)
			For j As Integer = i - 1 To i + 1
				' Uses <, so equal neighbours still count as a minimum.
				If Data(2)(j) < CurrentValue Then
					isLocalMin = False
				End If
			Next
			If isLocalMin Then
				LocalMin.Add(i)
			End If
		Next

		Dim DetectSemicircle As Boolean = False
		Dim SemicircleIndex As Integer = -1
		For i As Integer = 0 To LocalMin.Count - 1
			If Data(1)(LocalMin(i)) < ResistorBulkX Then
				SemicircleIndex = i
				DetectSemicircle = True
				Exit For
			End If
		Next

		Dim DetectBulkResistor = If(BulkCapacitivity Or DetectSemicircle, True, False)

		Dim CircuitString = ""

		Dim ParamCount As Integer = 0
		If DetectInductivity Then
			CircuitString &= "I"
			ParamCount += 1
		End If
		If Capacitivity Then
			CircuitString &= "P" 'P for constant Phase element...
			ParamCount += 2
		End If

		If DetectBulkResistor Then
			If CircuitString <> "" Then CircuitString &= "-"
			CircuitString &= "(R)(C)"
			ParamCount += 2
		Else
			CircuitString &= "R"
			ParamCount += 1
		End If

		'Let's set the parameters. Start with the inductance (if available)
		Dim [ParamArray](ParamCount - 1) As Double

		Dim index As Integer = 0
		If DetectInductivity Then
			[ParamArray](0) = 0.0000000001
			index = 1
		End If
		If Capacitivity Then
			' Capacitance from the first point, C = -1/(2π f Z''). With f = 1 and Z'' = -1000
			' this gives about 1.6e-4.
			[ParamArray](index) = -1 / (2 * Math.PI * Data(0)(0) * Data(2)(0))
			[ParamArray](index + 1) = CapacitanceBulk
			index += 2
		End If
		If DetectBulkResistor Then
			If BulkCapacitivity Then
				[ParamArray](index) = ResistorBulkX
				[ParamArray](index + 1) = 0.000000000005
			ElseIf DetectSemicircle Then
				[ParamArray](index) = ResistorBulkX
				' SemicircleIndex points into LocalMin, not into the data. This is C = 1/(2π f
				' R) at the minimum's frequency: R = 1000 and f = 10000 give about 1.6e-8.
				[ParamArray](index + 1) = 1 / (ResistorBulkX * 2 * Math.PI * Data(0)(LocalMin(SemicircleIndex)))
			Else
				[ParamArray](index) = ResistorBulkX
				[ParamArray](index + 1) = 0.000000000005
			End If
		Else
			[ParamArray](index) = BulkResistor
		End If

		Dim ParamList = [ParamArray].ToList()

		Dim RetVal As New WizardResult
		RetVal.Circuit = CircuitString
		RetVal.ParameterValues = ParamList
		RetVal.TransferFunction = "Admittance"
		RetVal.AdditionalInfos.Add("Bulk semicircle detected", DetectBulkResistor.ToYesNo())
		RetVal.AdditionalInfos.Add("Polarization detected", Capacitivity.ToYesNo())
		RetVal.AdditionalInfos.Add("Inductivity detected", DetectInductivity.ToYesNo())
		RetVal.ParameterLowerLimits = Nothing
		RetVal.ParameterUpperLimits = Nothing
		RetVal.WeightMode = "Proportional Weighting"


		Return RetVal
	End Function

	Public Overrides ReadOnly Property Name As String
		Get
			Return PluginName
		End Get
	End Property


	Public Overrides ReadOnly Property DescriptionImage As Bitmap
		Get
			Return My.Resources.ConductivityWizard
		End Get
	End Property

	Public Overrides ReadOnly Property Description As String
		Get
			Return "Calculates the conductivity from the data without user interaction."
		End Get
	End Property
	Public Overrides ReadOnly Property SortIndex As Integer
		Get
			Return 0
		End Get
	End Property

#End Region

	Public Overrides ReadOnly Property Title As String
		Get
			Return "Determine the electrolyte conductivity (non-interactive)"
		End Get
	End Property
End Class
