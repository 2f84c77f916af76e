Imports LanteTix_SDK.Common

Namespace Plugins
	''' <summary>
	''' Base class of a plug in for an value or conversion of the x or y axis of nyquist and bode plot.
	''' </summary>
	Public MustInherit Class LanteTixPlugin_AxisValue
		Inherits LanteTixPlugin

		''' <summary>
		''' Default name for a value, means no value is selected.
		''' </summary>
		Public Const EmptyValueName As String = "Empty"

		''' <summary>
		''' Returns the Unit to be used. Can be empty if no unit applies.
		''' Something like the psoition of the decimal character should go here, something using tags (mS) should go into the representation.
		''' </summary>
		''' <param name="Converter">Converter for x value</param>
		''' <returns>Unit as text</returns>
		Public MustOverride Function Unit(Converter As LanteTixPlugin_TransferFunction) As String

		''' <summary>
		''' Returns a proper name for the value shown in the axis label. Following replacement will take place:
		''' x is replaced with the value returned by <seealso cref="LanteTixPlugin_TransferFunction.TransformedAxisTitle"/> if a transferfunction is selected
		''' u is replaced with the value returned by <seealso cref="LanteTixPlugin_AxisValue.Unit"/>
		''' </summary>
		''' <param name="Converter">Converter for x value</param>
		''' <returns>Text with representation of the value </returns>
		Public MustOverride Function Representation(Converter As LanteTixPlugin_TransferFunction) As String

		''' <summary>
		''' Returns the x or y axis value of one point in the nyquist array
		''' </summary>
		''' <param name="Frequency">Frequency</param>
		''' <param name="ZReal">Zreal</param>
		''' <param name="ZImag">Zimag</param>
		''' <param name="Converter">Deprecated. Must be Nothing.</param>
		''' <returns>Double value</returns>
		Public MustOverride Function [GetValue](Frequency As Double, ZReal As Double, ZImag As Double, Converter As LanteTixPlugin_TransferFunction) As Double

		''' <summary>
		''' Returns whether the content of the axis when no value is selcted should be displayed in logarithmic scal.
		''' Defined as integer as it is handed forward directly to an OCX control. Follwoing values are allowed:
		''' 0: equal to False.
		''' 1: equal to True.
		''' </summary>
		''' <returns>Integer with 0 for false, 1 for true.</returns>
		Public MustOverride ReadOnly Property IsLogarithmicByDefault() As Integer

		''' <summary>
		''' Returns the axis values for a list of frequencies. The list is an enumerable to allow early evaluation.
		''' </summary>
		''' <param name="impedanceData">Enumerable of <seealso cref="EISDatapoint"/></param>
		''' <param name="converter">Deprecated. Must be Nothing.</param>
		''' <returns>Enumerable of double values.</returns>
		''' <exception cref="ArgumentNullException"></exception>
		Public Function GetValues(impedanceData As IEnumerable(Of EISDatapoint), converter As LanteTixPlugin_TransferFunction) As IEnumerable(Of Double)
			' This method is not an iterator, so the null check runs at call time and not on first
			' enumeration.
			If impedanceData Is Nothing Then
				Throw New ArgumentNullException("impedanceData")
			End If
			' The input is enumerated completely before anything is returned. An endless sequence
			' never returns, and the result has one value per input item, in input order.
			Dim _Ret = New List(Of Double)
			For Each Item In impedanceData
				' converter is passed through to GetValue unchanged.
				_Ret.Add([GetValue](Item.Impedance.Frequency, Item.Impedance.Real, Item.Impedance.Imaginary, converter))
			Next
			Return _Ret
		End Function

		''' <summary>
		''' Returns the axis values for a list of frequencies. The list is an enumerable to allow early evaluation.
		''' </summary>
		''' <param name="impedanceData">Enumerable of complex impedance values.</param>
		''' <param name="converter">Deprecated. Must be Nothing.</param>
		''' <returns>Enumerable of double values.</returns>
		''' <exception cref="ArgumentNullException"></exception>
		''' <remarks>As the frequency is unknown, there is no way for a plug in to determine the unit of a frequency or to check, whether the frequency agrees with
		'''          the selection of the current transfer function. Use it only if the only information available is the complex impedance.</remarks>
		Public Function GetValues(impedanceData As IEnumerable(Of EISValue), converter As LanteTixPlugin_TransferFunction) As IEnumerable(Of Double)
			' Like the overload above, this throws at call time and enumerates the whole input
			' before returning.
			If impedanceData Is Nothing Then
				Throw New ArgumentNullException("impedanceData")
			End If
			Dim _Ret = New List(Of Double)
			For Each Item In impedanceData
				' Frequency comes from the EISValue itself; per the remarks, a plug-in cannot
				' check its unit against the current transfer function.
				_Ret.Add([GetValue](Item.Frequency, Item.Real, Item.Imaginary, converter))
			Next
			Return _Ret
		End Function

		''' <summary>
		''' Returns the axis values for a list of frequencies. The list is an enumerable to allow early evaluation.
		''' </summary>
		''' <param name="ImpedanceData">2 dimensional array with double values. First Index indicates the value type, 0 is frequency, 1 real, 2 imaginary part of the complex resistance. Second Index indicates the impedance spectrum
		''' point</param>
		''' <param name="Converter">Descriptor to transform complex resistance to the desired representation</param>
		''' <returns>Single array</returns>
		Public Function [GetValues](ImpedanceData As Double()(), Converter As LanteTixPlugin_TransferFunction) As Double()
			' The argument name is given as a literal, so renaming the parameter requires updating
			' this string.
			If ImpedanceData Is Nothing Then
				Throw New ArgumentNullException("ImpedanceData")
			End If
			' Row 0 holds frequencies, row 1 real parts and row 2 imaginary parts, and all three
			' must have equal length. Rows beyond index 2 are accepted and ignored. A Nothing row
			' among the first three raises a NullReferenceException here instead of the
			' ArgumentException. For example, {{1, 10}, {5, 6}, {-1, -2}} passes and yields two
			' values.
			If ImpedanceData.Length < 3 OrElse ImpedanceData(0).Length <> ImpedanceData(1).Length OrElse ImpedanceData(0).Length <> ImpedanceData(2).Length Then
				Throw New ArgumentException(String.Format("{0} is not valid impedance data!", "ImpedanceData"))
			End If
			Dim Points = ImpedanceData(0).Length
			' When Points is 0, this declares an empty array, so zero-length rows return an empty
			' result without calling GetValue.
			Dim _Result(Points - 1) As Double
			For i = 0 To Points - 1
				' Point i is read as frequency, real and imaginary from rows 0, 1 and 2 at the
				' same index, for example (10, 6, -2) for i = 1 in the example above.
				_Result(i) = [GetValue](ImpedanceData(0)(i), ImpedanceData(1)(i), ImpedanceData(2)(i), Converter)
			Next
			Return _Result
		End Function
	End Class


End Namespace
