' Models a Gerischer element as a circuit element with fixed metadata, default parameters and
' limits. It evaluates its impedance from a slice of a shared parameter array. Impedance and
' InverseImpedance read Y at pIndex and k at pIndex+1, the same order as StandardParameterNames,
' so the two must stay aligned with that list.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace EquivalentCircuitv2
	Public Class clsGerischerElement
		Inherits CircuitElement
		
		''' <summary>
		''' Fixed identifier exposed through UniqueID; as a Public Const it can be compared against
		''' without an instance.
		''' </summary>
		Public Const UniqueIDField As Long = 525077269
		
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
				Return "The Gerischer Element with Z(w)=1/(Sqrt(k+iw)*Y)."
			End Get
		End Property
		
		Public Overrides ReadOnly Property DefinedVariable As String
			Get
				Return "Z"
			End Get
		End Property
		
		Public Overrides ReadOnly Property ElementFormula As String
			Get
				Return "1/(Admittance*(k+i*w)^0.5)"
			End Get
		End Property
		
		Public Overrides ReadOnly Property Abbreviation As String
			Get
				Return "G"
			End Get
		End Property
		
		Public Overrides Function Impedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			' Computes 1/(Y*sqrt(k+iω)) with ω=2πf. With the defaults Y=0.02 and k=1 at 0 Hz the
			' root is 1, so the result is a purely real 50.
			Return 1 / (Complex.Sqrt(New Complex(Params(pIndex + 1), 2 * Math.PI * Frequency)) * Params(pIndex + 0))
		End Function
		
		Public Overrides Function InverseImpedance(Frequency As Double, Params() As Double, pIndex As Integer) As Complex
			' Builds the reciprocal of Impedance directly as Y*sqrt(k+iω), so the two formulas
			' must be changed together.
			Return (Complex.Sqrt(New Complex(Params(pIndex + 1), 2 * Math.PI * Frequency)) * Params(pIndex + 0))
		End Function
		
		Public Overrides Function Clone() As Object
			Dim NewGerischerElement As New clsGerischerElement
			' Only the names, values and limits are carried over. CopyTo writes into the new
			' element's arrays from index 0, so those arrays must already exist with at least as
			' many slots as this element's.
			Me.ParameterNames.CopyTo(NewGerischerElement.ParameterNames, 0)
			Me.ParameterValues.CopyTo(NewGerischerElement.ParameterValues, 0)
			Me.LowerLimits.CopyTo(NewGerischerElement.LowerLimits, 0)
			Me.UpperLimits.CopyTo(NewGerischerElement.UpperLimits, 0)
			Return NewGerischerElement
		End Function
		
		Public Overrides ReadOnly Property Name As String
			Get
				Return "Gerischer Element"
			End Get
		End Property
		
		''' <summary>
		''' A serial chain advances its parameter cursor by this count after evaluating the element,
		''' so it must match the number of Params slots the formulas read.
		''' </summary>
		Public Overrides ReadOnly Property ParameterCount As Integer
			Get
				Return 2
			End Get
		End Property
		
		
		Public Overrides ReadOnly Property StandardParameterLowerLimits As Double()
			Get
				Return {1.0E-15, 1.0E-15}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterNames As String()
			Get
				Return {"Gerischer Y", "Gerischer k"}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterUpperLimits As Double()
			Get
				Return {1.0E+15, 1.0E+15}
			End Get
		End Property
		
		Public Overrides ReadOnly Property StandardParameterValues As Double()
			Get
				Return {0.02, 1.0}
			End Get
		End Property
		
		Public Overrides ReadOnly Property SortIndex As Integer
			Get
				Return 8
			End Get
		End Property
	End Class
End Namespace
