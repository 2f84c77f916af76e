' Holds impedance measurements as immutable frequency, real and imaginary triples, and wraps them
' in an editable collection and a read-only collection.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace telnoVan.Impedance
	Public Structure ImpedanceValue
		Public ReadOnly Frequency As Double
		Public ReadOnly Real As Double
		Public ReadOnly Imaginary As Double

		Public Sub New(ByVal f As Double, ByVal real As Double, imag As Double)
			Me.Frequency = f
			Me.Real = real
			Me.Imaginary = imag
		End Sub

		Public Sub New(ByVal f As Double, ByVal impedance As Complex)
			Me.Frequency = f
			Me.Real = impedance.Real
			Me.Imaginary = impedance.Imaginary
		End Sub
	End Structure

	Public Class ImpedanceValueCollection
		Inherits ObjectModel.Collection(Of ImpedanceValue)
	End Class

	Public Class ImpedanceValueReadOnlyCollection
		Inherits ObjectModel.ReadOnlyCollection(Of ImpedanceValue)

		Public Sub New(ByVal list As IList(Of ImpedanceValue))
			MyBase.New(list)
		End Sub

		''' <summary>
		''' Returns three parallel arrays in collection order: frequency, real, imaginary. The
		''' functions in Misc read index 0 as frequencies and index 2 as imaginary parts.
		''' </summary>
		Public Function AsDoubleArrays() As Double()()
			Return New Double()() {(From d In Me Select d.Frequency).ToArray(), (From d In Me Select d.Real).ToArray(), (From d In Me Select d.Imaginary).ToArray()}
		End Function
	End Class

End Namespace
