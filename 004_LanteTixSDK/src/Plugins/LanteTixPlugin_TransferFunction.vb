Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath

Namespace Plugins

    ''' <summary>
    ''' Provides a base class for implementing a plugin that supports new transfer functions.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class LanteTixPlugin_TransferFunction
        Inherits LanteTixPlugin

        ''' <summary>
        ''' Must be implemented to provide the symbol of the transfer function. Should not contain any subscripts/latex formattings. Used to build the label on the axis
        ''' in most cases and for the secondary unit if complex numbers are entered in linear or polar form. E.g. Y for admittance or Z for impedance.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property Symbol() As String

        ''' <summary>
        ''' Must be implemented to return the unit of this transfer function. Do not include square brackets. Examples include '1/Ohm' for Admittance and 'Ohm' for impedance.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property Unit() As String

        ''' <summary>
        ''' Set to true if the transfer function in the form Z=R+jX is usually plotted with a negative imaginary part. Used as default value in the Preferences to automatically set the direction of the Y axis.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property IsImaginaryUsuallyNegative As Boolean

        ''' <summary>
        ''' Converts a value in impedance space to the represented value in the transfer function space. 
        ''' </summary>
        ''' <param name="Frequency">The frequency in Hz of the datapoint</param>
        ''' <param name="ZReal">The real part of the datapoint (in Ohm)</param>
        ''' <param name="ZImag">The imaginary part of the datapoint (in Ohm)</param>
        ''' <returns>The real and imaginary part of the value in the new function space.</returns>
        ''' <remarks></remarks>
        Public MustOverride Function ConvertValue(ByVal Frequency As Double, ByVal ZReal As Double, ByVal ZImag As Double) As Complex

        ''' <summary>
        ''' Converts a set of impedance data to this space using the <see cref="ConvertValue"/> method.
        ''' </summary>
        ''' <param name="impedanceData">The collection containing the impedance data which should be converted.</param>
        ''' <returns>The converted data.</returns>
        ''' <exception cref="ArgumentNullException">Thrown if <paramref name="impedanceData"/> is null</exception>
        Public Function ConvertData(ByVal impedanceData As IEnumerable(Of EISDatapoint)) As IEnumerable(Of EISValue)
            Dim converted As List(Of EISValue), valueConv As Complex
            If impedanceData Is Nothing Then Throw New ArgumentNullException(NameOf(impedanceData))

            converted = New List(Of EISValue)
            For Each Datapoint In impedanceData
                valueConv = ConvertValue(Datapoint.Impedance.Frequency, Datapoint.Impedance.Real, Datapoint.Impedance.Imaginary)
                converted.Add(New EISValue(Datapoint.Impedance.Frequency, valueConv.Real, valueConv.Imaginary))
            Next
            Return converted
        End Function

        ''' <summary>
        ''' Converts a set of impedance data to this space using the <see cref="ConvertValue"/> method.
        ''' </summary>
        ''' <param name="impedanceData">The collection of impedance data to convert.</param>
        ''' <returns>The data converted to the space this transfer function resembles.</returns>
        ''' <exception cref="ArgumentNullException">Thrown if <paramref name="impedanceData"/> is null.</exception>
        Public Function ConvertData(ByVal impedanceData As IEnumerable(Of EISValue)) As IEnumerable(Of EISValue)
            Dim converted As List(Of EISValue), valueConv As Complex
            If impedanceData Is Nothing Then Throw New ArgumentNullException(NameOf(impedanceData))

            converted = New List(Of EISValue)
            For Each Datapoint In impedanceData
                valueConv = ConvertValue(Datapoint.Frequency, Datapoint.Real, Datapoint.Imaginary)
                converted.Add(New EISValue(Datapoint.Frequency, valueConv.Real, valueConv.Imaginary))
            Next
            Return converted
        End Function

        ''' <summary>
        ''' Converts a set of impedance data to this space using the <see cref="ConvertValue"/> method.
        ''' </summary>
        ''' <param name="impedanceData">The given impedance data containing at the first index the frequencies, second index the real and third index the imaginary values.</param>
        ''' <returns>The data in the space this transfer function resembles converted by the <see cref="ConvertValue"/> method.</returns>
        ''' <exception cref="ArgumentNullException">Thrown if <paramref name="impedanceData"/> is null.</exception>
        ''' <exception cref="ArgumentException">Thrown if the <paramref name="impedanceData"/> array is not correctly initalized.</exception>
        Public Function ConvertData(ByVal impedanceData()() As Double) As Double()()
            Dim result(2)() As Double, valueConv As Complex
            If impedanceData Is Nothing Then Throw New ArgumentNullException(NameOf(impedanceData))
            If impedanceData.Length < 3 OrElse impedanceData(0).Length <> impedanceData(1).Length OrElse impedanceData(0).Length <> impedanceData(2).Length Then
                Throw New ArgumentException(String.Format("{0} is not valid impedance data!", NameOf(impedanceData)))
            End If

            For I = 0 To result.Length - 1
                ReDim result(I)(impedanceData(0).Length - 1)
            Next

            For I = 0 To impedanceData(0).Length - 1
                valueConv = ConvertValue(impedanceData(0)(I), impedanceData(1)(I), impedanceData(2)(I))
                result(0)(I) = impedanceData(0)(I)
                result(1)(I) = valueConv.Real
                result(2)(I) = valueConv.Imaginary
            Next

            Return result
        End Function

        Public Overrides Function GetAdditionalInformation() As System.Collections.Generic.Dictionary(Of String, String)
            Dim Dict As New Dictionary(Of String, String), sym As String = Symbol, uni As String = Unit, IsImUsu As Boolean = IsImaginaryUsuallyNegative

            Dict.Add("Internal Name", Name)
            Dict.Add("Symbol", sym)
            Dict.Add("Unit", uni)
            Dict.Add("Is imaginary part usually negative: ", If(IsImUsu = True, "Yes", "No"))

            Return Dict
        End Function

        ''' <summary>
        ''' Normalizes the passed datapoint to a 1 cm² electrode and reports the result datapoint. By default, the value is returned unchanged. Override and implement this function if the conversion can
        ''' still be applied to a value of this space after multiplying a datapoint with reciprocal dimension by the Area and Thickness values.
        ''' </summary>
        ''' <param name="Frequency"></param>
        ''' <param name="Real"></param>
        ''' <param name="Imaginary"></param>
        ''' <param name="Area"></param>
        ''' <param name="Thickness"></param>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable Function NormalizeValue(ByVal Frequency As Double, ByVal Real As Double, ByVal Imaginary As Double, ByVal Area As Double, ByVal Thickness As Double) As Complex
            Return New Complex(Real, Imaginary)
        End Function

        ''' <summary>
        ''' Set to true if this transfer function can be normalized using th thickness and area of the sample. Set CanBeNormalzied to true
        ''' to automatically convert the function from /h/A to the respective transfer function.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property CanBeNormalized() As Boolean
            Get
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Used to determine the unit of this transfer function if it is normalized to 1 cm². Set to unit for space if only cm-1 is displayed as unit
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property NormalizedUnit() As String
            Get
                Return Unit
            End Get
        End Property

        ''' <summary>
        ''' Used to determine the symbol of this transfer function if it is normalized to 1 cm². Set to symbol if no display change is necessary.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public Overridable ReadOnly Property NormalizedSymbol() As String
            Get
                Return Symbol
            End Get
        End Property

        ''' <summary>
        ''' Overwrite to specify that the plugin is especially suited for data which is only plotted in <see cref="ComplexValueSet.EpsOnly">EpsOnly</see> mode
        ''' and which should not be transformed to impedance spectra. But only valid if <see cref="ComplexValueSet.EpsOnly">EpsOnly</see> is specified as output format.
        ''' </summary>
        ''' <value>True to specify, that the plugin is highly suited for <see cref="ComplexValueSet.EpsOnly">EpsOnly</see> data.</value>
        ''' <returns></returns>
        ''' <seealso cref="Data_Transform"/>
        Public Overridable ReadOnly Property SuitableForEpsOnlyData As Boolean
            Get
                Return False
            End Get
        End Property

    End Class
End Namespace
