' Models a Havriliak-Negami element whose impedance is derived from a relaxing capacitance with
' parameters C, τ, α and β, read from a shared parameter array in that order. Besides fixed
' metadata and default limits, GetTightLimits narrows the bounds from a measured spectrum:
' capacitance comes from the data and τ from the frequency range.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
	Public Class clsHavriliakNegamiElement
		Inherits CircuitElement
		
		Public Const UniqueIDField As Long = 469564442
		
		Public Overrides ReadOnly Property UniqueID As Long
			Get
				Return UniqueIDField
			End Get
		End Property
		
		Public Overrides ReadOnly Property IsUserElement As Boolean
			Get
				Return False
			End Get
		End Property
		
		Public Overrides ReadOnly Property ElementDescription As String
			Get
				Return "A Havriliak-Negami-Element with C(w)=Q/(1+(iwt)^a)^b."
			End Get
		End Property
		
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "Hv"
			End Get
		End Property
		
		Public Overrides ReadOnly Property DefinedVariable As String
			Get
				Return "C"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ElementFormula As String
			Get
				Return "Capacitance/(1+(i*w*tau)^alpha)^beta"
			End Get
		End Property
		
		Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			Dim w As Double = 2 * Math.PI * Frequency
			Dim iw As New Complex(0, w)
			' Returns (1+(iωτ)^α)^β/(iωC) with C, τ, α, β at pIndex..pIndex+3. With α=β=1 this
			' reduces to 1/(iωC)+τ/C, so the defaults C=1e-6 and τ=0.01 behave like 10 kΩ in
			' series with 1 µF.
			Return ((1 + (iw * Params(pIndex + 1)) ^ Params(pIndex + 2)) ^ Params(pIndex + 3)) / (iw * Params(pIndex + 0))
		End Function
		
		Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			Dim w As Double = 2 * Math.PI * Frequency
			Dim iw As New Complex(0, w)
			' Same expression inverted, iωC/(1+(iωτ)^α)^β, so both methods must be edited
			' together.
			Return iw * Params(pIndex + 0) / ((1 + (iw * Params(pIndex + 1)) ^ Params(pIndex + 2)) ^ Params(pIndex + 3))
		End Function
		
		Public Overrides Function Clone() As Object
			Dim NewHavriliakNegamiElement As New clsHavriliakNegamiElement
			Me.ParameterNames.CopyTo(NewHavriliakNegamiElement.ParameterNames, 0)
			Me.ParameterValues.CopyTo(NewHavriliakNegamiElement.ParameterValues, 0)
			Me.LowerLimits.CopyTo(NewHavriliakNegamiElement.LowerLimits, 0)
			Me.UpperLimits.CopyTo(NewHavriliakNegamiElement.UpperLimits, 0)
			Return NewHavriliakNegamiElement
		End Function
		
		Public Overrides ReadOnly Property Name As String
			Get
				Return "Havriliak-Negami Element"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ParameterCount As Integer
			Get
				Return 4
			End Get
		End Property
		
		
		Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
			Get
				' The exponents α and β are allowed 0.15..1 here; GetTightLimits narrows them to
				' 0.3..1.
				Return {1.0E-15, 1.0E-15, 0.15, 0.15}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterNames As String()
			Get
				Return {"HvN Capa", "HvN tau", "HvN alpha", "HvN beta"}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
			Get
				Return {1.0E+15, 1.0E+15, 1, 1}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterValues As Double()
			Get
				Return {0.000001, 0.01, 1.0, 1.0}
			End Get
		End Property
		
		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 10
			End Get
		End Property
		
		''' <summary>
		''' Returns two rows, row 0 the lower limits and row 1 the upper limits, each in the order
		''' C, τ, α, β.
		''' </summary>
		Public Overrides Function GetTightLimits(Spectrum As ImpedanceSpectrum) As Double()()
			Dim C_data As Double()() = ImpedanceHelpers.ToCapacitance({Spectrum.Frequencies, Spectrum.ZReal, Spectrum.ZImag})
			' τ bounds span the measured frequency range with three decades of margin. For 0.1
			' Hz..100 kHz, MinTau is 1000/(2π·0.1)≈1592 s and MaxTau is 1/(2π·1e5)/1000≈1.6e-9 s.
			' MaxTau therefore goes into the lower row and MinTau into the upper row.
			Dim MinTau As Double = (1 / (Spectrum.Frequencies.Min * 2 * Math.PI)) * 1000
			Dim MaxTau As Double = (1 / (Spectrum.Frequencies.Max * 2 * Math.PI)) / 1000
			Dim TightLimits As Double()() = New Double(1)() {}
			' The capacitance limits lie three decades either side of the largest magnitude in the
			' second array returned by ToCapacitance.
			Dim CapaRange As Double = Math.Max(Math.Abs(C_data(1).Max), Math.Abs(C_data(1).Min))
			TightLimits(0) = {CapaRange / 1000, MaxTau, 0.3, 0.3}
			TightLimits(1) = {CapaRange * 1000, MinTau, 1, 1}
			Return TightLimits
		End Function
	End Class
End Namespace
