' Validates a weight mode plugin: it needs a non-empty abbreviation, and on two synthetic data
' sets its list-based and array-based weight calculations must agree and give finite values that
' are not all zero. TestPlugin builds each data set as three parallel arrays and passes it to
' TestWithData, which converts it to EISValue items for the list call and hands the raw arrays to
' the array call.
Imports System.Text
Imports LanteTix_SDK.Common
Imports LanteTix_SDK.Plugins
Imports LanteTix_SDK.libMath
Imports System.Numerics

Namespace PluginTests.Tests
Public Class WeightModeTest
    Implements PluginTest

    Public Function TestPlugin(Plugin As LanteTixPlugin, Errors As StringBuilder) As Boolean Implements PluginTest.TestPlugin
        Dim p = DirectCast(Plugin, LanteTixPlugin_WeightMode)

        Dim Success = True

        'Check simple properties.
        If String.IsNullOrEmpty(p.Abbreviation) Then
            Errors.AppendLine("Abbreviation is empty.")
            Success = False
        End If

        'Create some 'real' data and start making sure we can call CalculateWeights without fear.
        Dim Data(2)() As Double
        Data(0) = {10, 100, 1000, 10000, 100000, 1000000}
        Data(1) = {200, 250, 300, 350, 450, 500}
        Data(2) = {-125, -150, -175, -225, -315, -444}

        ' And (not AndAlso) still runs the second data set after a failure, so errors from both
        ' sets are collected.
        Success = Success And TestWithData(p, Data, Errors)

        Data(0) = {0.1, 1, 10, 100, 1000, 10000, 100000, 1000000}
        Data(1) = {75, 111, 200, 250, 300, 350, 450, 500}
        Data(2) = {-50, -100, -125, -150, -175, -225, -315, -444}

        Success = Success And TestWithData(p, Data, Errors)

        Return Success
    End Function

    Private Function TestWithData(p As LanteTixPlugin_WeightMode, data As Double()(), errors As StringBuilder) As Boolean
        Dim success = True

        Try
            Dim len = data(0).Length
            Dim eisData = ConvertDataArray(data)

            Dim calculated_weights = p.CalculateWeights(eisData)
            ' The list result must hold one complex weight per input point, e.g. 6 for the first
            ' data set.
            If calculated_weights Is Nothing OrElse calculated_weights.Count <> len Then
                errors.AppendLine("Weight mode returned null or an invalid length of data.")
                Return False
            End If

            Dim new_calculated_weights = p.CalculateWeightsArray(data)
            If new_calculated_weights Is Nothing OrElse new_calculated_weights.Length <> 2 Then
                errors.AppendLine("Calculated weights are null or not of dimension 2.")
                Return False
            End If
            ' The array result is two rows, real parts then imaginary parts, each as long as the
            ' input.
            If new_calculated_weights(0).Length <> len OrElse new_calculated_weights(1).Length <> len Then
                errors.AppendLine("Weight mode returned invalid length of data.")
                Return False
            End If

            For x = 0 To len - 1
                Dim w = calculated_weights(x)
                Dim re_w = w.Real
                Dim im_w = w.Imaginary

                Dim new_w_re = new_calculated_weights(0)(x)
                Dim new_w_im = new_calculated_weights(1)(x)

                ' The comparison is exact, so both calculations must produce identical doubles,
                ' not merely close ones.
                If re_w <> new_w_re OrElse im_w <> new_w_im Then
                    errors.AppendLine("Mismatch between old and new calculation functions.")
                    Return False
                End If
            Next

            ' NaN or infinity in either row fails first; finite results then fail only if both
            ' rows are entirely zero.
            If Not (new_calculated_weights(0).Any(Function(w) Double.IsNaN(w) OrElse Double.IsInfinity(w)) OrElse
                    new_calculated_weights(1).Any(Function(w) Double.IsNaN(w) OrElse Double.IsInfinity(w))) Then
                'If the returned values contain all 0... then we should be suspicious?
                If new_calculated_weights(0).All(Function(w) w = 0) AndAlso
                   new_calculated_weights(1).All(Function(w) w = 0) Then
                    errors.AppendLine("Weight mode returned only 0 for all input data.")
                    Return False
                End If
            Else
                errors.AppendLine("Weight mode returned NaN or infinite values.")
                Return False
            End If

        Catch ex As Exception
            errors.AppendLine("Calculating weights threw an exception: " & ex.ToString)
            Return False
        End Try

        Return success
    End Function

    Private Shared Function ConvertDataArray(data As Double()()) As IList(Of EISValue)
        Dim DataExtended As New List(Of EISValue)

        ' The length comes from the first row and indexes the other two, so each of them must be
        ' at least that long.
        For x = 0 To data(0).Length - 1
            DataExtended.Add(New EISValue(data(0)(x), data(1)(x), data(2)(x)))
        Next

        Return DataExtended
    End Function
End Class
End Namespace
