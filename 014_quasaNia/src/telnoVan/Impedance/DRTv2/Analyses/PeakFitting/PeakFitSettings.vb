Namespace telnoVan.Impedance.DRTv2.Analyses.PeakFitting
	Public Class PeakFitSettings
		Inherits DRTAnalysisMethodSettingsBase

		''' <summary>
		''' positions also sets the number of peaks fitted and requires five kept data points per
		''' peak.
		''' </summary>
		Public Sub New(ByVal peakFunction As PeakFitFunctionType, weightMode As WeightMode, ByVal positions As PeakPositionCollection)
			' Defaults: 5% gamma limit, free peak centers, and ln(tau) limits of ln(1e-20) to
			' ln(1e20), about -46 to 46.
			Me.New(peakFunction, weightMode, 0.05, positions, False, Math.Log(1.0E-20), Math.Log(1.0E+20))
		End Sub

		''' <summary>
		''' The ln(tau) limits may be given in either order; Calculate uses their min and max.
		''' </summary>
		Public Sub New(ByVal peakFunction As PeakFitFunctionType, weightMode As WeightMode, relativeGammaLimit As Double, ByVal positions As PeakPositionCollection, constrainPeakPositions As Boolean, lnTauLimit1 As Double, lnTauLimit2 As Double)
			MyBase.New()
			If (positions Is Nothing) Then Throw New ArgumentNullException("positions")
			Me._InitialPositions = positions
			Me._PeakFunction = peakFunction
			Me._WeightMode = weightMode
			' A limit of 0 keeps every point with nonzero gamma.
			Me._RelativeGammaLimit = relativeGammaLimit
			Me._ConstrainPeakPositions = constrainPeakPositions
			Me._LnTauLimit1 = lnTauLimit1
			Me._LnTauLimit2 = lnTauLimit2
		End Sub

		Private _InitialPositions As PeakPositionCollection
		Private _PeakFunction As PeakFitFunctionType
		Private _WeightMode As WeightMode
		Private _RelativeGammaLimit As Double
		Private _ConstrainPeakPositions As Boolean
		Private _LnTauLimit1 As Double
		Private _LnTauLimit2 As Double

		Public ReadOnly Property InitialPositions As PeakPositionCollection
			Get
				Return Me._InitialPositions
			End Get
		End Property
		Public ReadOnly Property PeakFunction As PeakFitFunctionType
			Get
				Return Me._PeakFunction
			End Get
		End Property
		Public ReadOnly Property WeightMode As WeightMode
			Get
				Return Me._WeightMode
			End Get
		End Property
		''' <summary>
		''' Limit relative to the largest absolute gamma value; data points with smaller absolute gamma are not used for fitting.
		''' </summary>
        Public ReadOnly Property RelativeGammaLimit As Double
            Get
                Return Me._RelativeGammaLimit
            End Get
        End Property
		''' <summary>
		''' If True, limits for the peak centers will be set to the given peak limits and will not be varied by the fitter.
		''' </summary>
		Public ReadOnly Property ConstrainPeakPositions As Boolean
			Get
				Return Me._ConstrainPeakPositions
			End Get
		End Property
		''' <summary>
		''' The first border marker's value.
		''' </summary>
		Public ReadOnly Property LnTauLimit1 As Double
			Get
				Return Me._LnTauLimit1
			End Get
		End Property
		''' <summary>
		''' The second border marker's value.
		''' </summary>
		Public ReadOnly Property LnTauLimit2 As Double
			Get
				Return Me._LnTauLimit2
			End Get
		End Property
	End Class
End Namespace
