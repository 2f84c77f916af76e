Imports System.Diagnostics.CodeAnalysis
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.libMath

Namespace Plugins

    ''' <summary>
    ''' Provides a base class for a plugin producing new weightmodes.
    ''' </summary>
    ''' <remarks></remarks>
    Public MustInherit Class LanteTixPlugin_WeightMode
        Inherits LanteTixPlugin

        ''' <summary>
        ''' Returns the abbrevation for the weight mode. Is primarily used to decide which weight mode should be selected as default value. All first-party weightmodes
        ''' have an abbreviation of at least 5 letters and do not overlap in the first five letters, so consider this if you need to override the default setting to use a different
        ''' weight mode.
        ''' </summary>
        ''' <value></value>
        ''' <returns></returns>
        ''' <remarks></remarks>
        Public MustOverride ReadOnly Property Abbreviation As String

        ''' <summary>
        ''' Must be implemented to calculate the weights for the specified set of datapoints. Each value in the list of EISValue defines a datapoint.
        ''' </summary>
        ''' <param name="data">The data points for which the weights should be calculated.</param>
        ''' <returns>The calculated weights for each datapoint. The calculated weights should not be normalized.</returns>
        ''' <remarks>This function is called very often during fitting. Please take this into account when implementing this function.</remarks>
        Public MustOverride Function CalculateWeights(ByVal data As IList(Of EISValue)) As IList(Of Complex)

        ''' <summary>
        ''' Calculates the array nomenclature which is needed by LanteTix to specify the datapoint's weighting
        ''' and returns the result.
        ''' </summary>
        ''' <param name="data">A double[][] array containing the impedance data. The first top level index represents the different data columns. The first contains the frequency, the second the real part and third the imaginary part of the EIS datapoints.</param>
        ''' <returns>The complex weights in an array form with the first index being the real part and the second the imaginary one.</returns>
        ''' <exception cref="InvalidImpedanceDataException">If <paramref name="data"/> doesn't define the impedance data correctly.</exception>
        Public Function CalculateWeightsArray(ByVal data()() As Double) As Double()()
            Dim weights As List(Of EISValue), retWeights(1)() As Double

            If data.Length <> 3 OrElse data(0).Length <> data(1).Length OrElse data(0).Length <> data(2).Length Then
                Throw New InvalidImpedanceDataException()
            End If

            weights = New List(Of EISValue)
            For I = 0 To data(0).Length - 1
                weights.Add(New EISValue(data(0)(I), New Complex(data(1)(I), data(2)(I))))
            Next

            Dim value As IList(Of Complex) = Me.CalculateWeights(weights)
            retWeights(0) = value.Select(Function(ByVal w As Complex) w.Real).ToArray()
            retWeights(1) = value.Select(Function(ByVal w As Complex) w.Imaginary).ToArray()

            Return retWeights
        End Function

        Public Overrides Function GetAdditionalInformation() As System.Collections.Generic.Dictionary(Of String, String)
            Dim Dict As New Dictionary(Of String, String), abbr As String = Abbreviation

            Dict.Add("Internal Name", Name)
            Dict.Add("Abbreviation", abbr)

            Return Dict
        End Function

    End Class
End Namespace
