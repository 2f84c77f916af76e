' Fits a sum of peaks of one chosen shape to the DRT curve. Calculate filters the DRT points by a
' gamma threshold and an lnTau window, packs three parameters per peak (center, width, height)
' into one array with matching lower and upper bounds, and passes PeakCalculator.PeakFitFunction
' to the fitter as its residual callback. The fit runs three passes, each seeded with the previous
' pass's parameters, and the final parameters become PeakPositions sorted by center.
Imports System.Threading
Imports quasaNia.telnoVan.Fitting.GeneralFitter
Imports quasaNia.telnoVan.Impedance.DRTv2.Analyses.PeakFitting.PeakFunctions

Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting
	''' <summary>
	''' Implements a DRT analysis which performs a nonlinear curve fit of a model of multiple peaks of a symmetrical function to
	''' the DRT result data.
	''' </summary>
	Public Class PeakFitAnalysis
		Inherits DRTAnalysisMethodBase(Of PeakFitSettings, PeakFitResult)

		Private Structure DataWindow
			Public LnTau1 As Double
			Public LnTau2 As Double
		End Structure
		''' <summary>
		''' Keeps the peak count and shape so that the fitter's fixed callback signature can
		''' evaluate the multi-peak model; the parameters for peak k sit at indices 3k, 3k+1 and
		''' 3k+2.
		''' </summary>
		Private Class PeakCalculator
			Private Const ParameterCount As Integer = 3
			Private ReadOnly nPeaks As Integer
			Private ReadOnly peakFunction As IPeakFunction
			Public Sub New(nPeaks As Integer, peakFunction As IPeakFunction)
				Me.nPeaks = nPeaks
				Me.peakFunction = peakFunction
			End Sub
			''' <summary>
			''' x(0) is the lnTau of one data point; the returned difference between model and
			''' measured gamma is the residual that the fitter drives toward zero.
			''' </summary>
			Public Function PeakFitFunction(ByVal x() As Double, ByVal y As Double, ByVal i As Integer, ByVal parameters() As Double) As Double
				' Get a sum of all peaks with the peak parameters given in `parameters`.
				Dim value As Double = 0R
				For i = 0 To nPeaks - 1
					Dim p As Integer = i * ParameterCount
					Dim lnTau0 As Double = parameters(p + 0)
					Dim w As Double = parameters(p + 1)
					Dim h As Double = parameters(p + 2)
					value += peakFunction.PeakFunction(x(0), New PeakPosition(lnTau0, w, h, 0, 0))
				Next
				' Subtract y since we do a least square fit of y = 0.
				Return value - y
			End Function
			Public Function Integral(parameters() As Double) As Double
				' Get a sum of all peaks with the peak parameters given in `parameters`.
				Dim value As Double = 0R
				For i = 0 To nPeaks - 1
					Dim p As Integer = i * ParameterCount
					Dim lnTau0 As Double = parameters(p + 0)
					Dim w As Double = parameters(p + 1)
					Dim h As Double = parameters(p + 2)
					value += peakFunction.Integral(New PeakPosition(lnTau0, w, h, 0, 0))
				Next
				Return value
			End Function
		End Class

		''' <summary>
		''' Unknown enum values fall back to GaussianPeak; PeakFitResult calls this too, so curves
		''' and areas use the same shape as the fit.
		''' </summary>
		Friend Shared Function GetPeakFunction(functionType As PeakFitFunctionType) As IPeakFunction
			Select Case functionType
				Case PeakFitFunctionType.Gaussian
					Return New GaussianPeak()
				Case PeakFitFunctionType.Lorentzian
					Return New LorentzianPeak()
				Case Else
					Return New GaussianPeak()
			End Select
		End Function

		Public Overrides Function Calculate(data As DRTInputData, result As DRTResult, settings As PeakFitSettings, cancellationToken As CancellationToken) As PeakFitResult
			Dim peakFunction As IPeakFunction = GetPeakFunction(settings.PeakFunction)
			' The threshold scales the largest absolute gamma, e.g. a maximum of 2.0 with
			' RelativeGammaLimit 0.05 gives 0.1, so points with |gamma| up to 0.1 are left out.
			Dim gammaLimit As Double = result.Data.Max(Function(d) Math.Abs(d.Gamma)) * settings.RelativeGammaLimit
			Dim lnTauMin As Double = Math.Min(settings.LnTauLimit1, settings.LnTauLimit2)
			Dim lnTauMax As Double = Math.Max(settings.LnTauLimit1, settings.LnTauLimit2)
			' Deferred query: each Count, Min, Max and ToArray below re-runs the filter over
			' result.Data in its original order, so the lnTau and gamma arrays line up index by
			' index.
			Dim shownDRTResult As IEnumerable(Of DRTPoint) =
				(From d As DRTPoint In result.Data Where Math.Abs(d.Gamma) > gammaLimit AndAlso d.LnTau >= lnTauMin AndAlso d.LnTau <= lnTauMax)
			' Five points are needed per peak, e.g. three peaks need 15; with at least one peak
			' this also keeps the Min and Max calls below off an empty sequence.
			Dim minimumDataPoints As Integer = settings.InitialPositions.Count * 5
			If shownDRTResult.Count < minimumDataPoints Then
				Throw New InvalidOperationException("Not enough relevant data.")
			End If
			Dim xy(1)() As Double
			xy(0) = (From p As DRTPoint In shownDRTResult Select p.LnTau).ToArray()
			xy(1) = (From p As DRTPoint In shownDRTResult Select p.Gamma).ToArray()
			Dim weights(0)() As Double
			' Set the weights!
			Select Case settings.WeightMode
				Case WeightMode.Unity
					weights(0) =
						(From p As DRTPoint In shownDRTResult Select 1.0).ToArray()
				Case WeightMode.Proportional
					' A weight of 1/gamma² makes residuals count relative to gamma, e.g. gamma 0.5
					' gives weight 4; the gamma filter keeps zero gamma out when the limit is
					' non-negative.
					weights(0) = 
						(From p As DRTPoint In shownDRTResult Select 1.0 / (p.Gamma * p.Gamma)).ToArray()
			End Select

			Dim nPeaks As Integer = settings.InitialPositions.Count
			Const PeakParameterCount As Integer = 3

			Dim calculator As New PeakCalculator(nPeaks, peakFunction)

			Dim initialParams() As Double = New Double(nPeaks * PeakParameterCount - 1) {}
			Dim paramLimitsLower() As Double = New Double(nPeaks * PeakParameterCount - 1) {}
			Dim paramLimitsUpper() As Double = New Double(nPeaks * PeakParameterCount - 1) {}
			Dim dataLnTauMin As Double = shownDRTResult.Min(Function(p) p.LnTau)
			Dim dataLnTauMax As Double = shownDRTResult.Max(Function(p) p.LnTau)
			Dim dataGammaMax As Double = shownDRTResult.Max(Function(p) p.Gamma)
			Dim dataGammaMin As Double = shownDRTResult.Min(Function(p) p.Gamma)
			' The height bound is 1.5 times the largest absolute gamma in the filtered data, e.g.
			' a maximum of 2 and a minimum of -0.4 give 3.
			Dim dataGammaMaxAbs As Double = (Math.Max(Math.Abs(dataGammaMax), Math.Abs(dataGammaMin))) * 1.5
			' Initialize params and param limits to allow fitting
			For i = 0 To nPeaks - 1
				initialParams(i * PeakParameterCount + 0) = settings.InitialPositions(i).CenterLnTau
				initialParams(i * PeakParameterCount + 1) = settings.InitialPositions(i).Width
				initialParams(i * PeakParameterCount + 2) = settings.InitialPositions(i).Height
				Dim peakLnTauMin As Double = dataLnTauMin
				Dim peakLnTauMax As Double = dataLnTauMax
				' Centers may move across the whole filtered lnTau range unless positions are
				' constrained; in that case each peak's own two limits, taken in either order,
				' bound it.
				If settings.ConstrainPeakPositions Then
					peakLnTauMin = Math.Min(settings.InitialPositions(i).Limit1LnTau, settings.InitialPositions(i).Limit2LnTau)
					peakLnTauMax = Math.Max(settings.InitialPositions(i).Limit1LnTau, settings.InitialPositions(i).Limit2LnTau)
				End If
				paramLimitsLower(i * PeakParameterCount + 0) = peakLnTauMin
				paramLimitsLower(i * PeakParameterCount + 1) = 0.01
				paramLimitsUpper(i * PeakParameterCount + 0) = peakLnTauMax
				paramLimitsUpper(i * PeakParameterCount + 1) = 100
				' The sign of the initial height fixes the sign of the fitted height: zero or
				' positive allows 0 up to the bound, negative allows minus the bound up to 0.
				If settings.InitialPositions(i).Height >= 0 Then
					paramLimitsLower(i * PeakParameterCount + 2) = 0R
					paramLimitsUpper(i * PeakParameterCount + 2) = dataGammaMaxAbs
				Else
					paramLimitsLower(i * PeakParameterCount + 2) = -dataGammaMaxAbs
					paramLimitsUpper(i * PeakParameterCount + 2) = 0R
				End If
			Next
			Dim fit As New Fitter(xy, 1, weights, AddressOf calculator.PeakFitFunction, initialParams, Nothing, New Double()() {paramLimitsLower, paramLimitsUpper}, 4)

			' Each pass starts from the previous pass's parameters through SetInitialParameters,
			' and only the last pass's parameters and error sum are kept.
			Dim fitResult As FitResult = fit.FitLM(1.0E-20, 100, 10.0)
			fit.SetInitialParameters(fitResult.FitParams)
			fitResult = fit.FitNM(1.0E-20, 300, 3)
			fit.SetInitialParameters(fitResult.FitParams)
			fitResult = fit.FitLM(1.0E-20, 100, 0.01)
			fit.SetInitialParameters(fitResult.FitParams)

			'' Collect the resulting peak information and store it in a list.
			Dim resultingPeakPositions As New List(Of PeakPosition)
			For i = 0 To nPeaks - 1
				Dim lnTau As Double = fitResult.FitParams(i * PeakParameterCount + 0)
				Dim width As Double = fitResult.FitParams(i * PeakParameterCount + 1)
				Dim height As Double = fitResult.FitParams(i * PeakParameterCount + 2)
				' Limits are copied from the settings rather than fitted, so index i must still
				' match InitialPositions here, before sorting.
				Dim limit1 As Double = settings.InitialPositions(i).Limit1LnTau
				Dim limit2 As Double = settings.InitialPositions(i).Limit2LnTau
				resultingPeakPositions.Add(New PeakPosition(lnTau, width, height, limit1, limit2))
			Next

			'' Sort the peaks by position.
			Dim sortedResultingPeakPositions As List(Of PeakPosition) = resultingPeakPositions.OrderBy(Function(p) p.CenterLnTau).ToList()

			Return New PeakFitResult(New PeakPositionCollection(sortedResultingPeakPositions), settings.PeakFunction, fitResult.ErrorSum)
		End Function
	End Class
End Namespace
