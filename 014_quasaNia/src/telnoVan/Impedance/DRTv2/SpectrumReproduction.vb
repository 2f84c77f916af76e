' Rebuilds an impedance spectrum from a computed distribution of relaxation times plus the fitted
' R, L and C, and measures how far it lies from measured data. ReproduceSpectrum evaluates the
' model at each input frequency, and SSR compares that output with the input point by point.
Imports quasaNia.telnoVan.ComplexNumbers

Namespace telnoVan.Impedance.DRTv2
	Public Class SpectrumReproduction

        Private ReadOnly drtData As IList(Of DRTPoint)
        Private ReadOnly details As DRTResultSolverDetails

        Public Sub New(drtData As IList(Of DRTPoint), details As DRTResultSolverDetails)
            If drtData Is Nothing Then Throw New ArgumentNullException(NameOf(drtData))
            If details Is Nothing Then Throw New ArgumentNullException(NameOf(details))

            Me.drtData = drtData
            Me.details = details
        End Sub

        Public Function ReproduceSpectrum(inputData As ImpedanceValueReadOnlyCollection) As ImpedanceValueReadOnlyCollection
            If inputData Is Nothing OrElse inputData.Count = 0 Then
                Return Nothing
            End If

            ' Sorting makes the integration run over increasing ln(tau). With fewer than two
            ' points the loop is skipped and only R, L and C remain.
            Dim data = drtData.OrderBy(Function(d) d.Tau).ToList()
            Dim resultList As New List(Of ImpedanceValue)

            For Each d In inputData
                Dim f = d.Frequency

                Dim res As New Complex(0, 0)

                For j = 1 To data.Count - 1
                    Dim alpha1 = Math.Log(data(j - 1).Tau)
                    Dim alpha2 = Math.Log(data(j).Tau)
                    Dim gamma1 = data(j - 1).Gamma
                    Dim gamma2 = data(j).Gamma

                    ' Each interval becomes one RC element by the trapezoid rule in ln(tau). For
                    ' example, tau 0.01 and 0.1 with gammas 2 and 4 give r = 2.303 * 3 = 6.91 at
                    ' tau = 0.0316.
                    Dim tau = Math.Exp((alpha1 + alpha2) / 2.0)
                    Dim r = (alpha2 - alpha1) * (gamma2 + gamma1) / 2.0
                    res += Zarc(f, r, tau)
                Next

                res += details.R
                ' An L or C that is NaN or infinite counts as not fitted, and its term is left
                ' out.
                If Not Double.IsNaN(details.L) AndAlso Not Double.IsInfinity(details.L) Then
                    res += Complex.ImaginaryOne * 2 * Math.PI * f * details.L
                End If
                If Not Double.IsNaN(details.C) AndAlso Not Double.IsInfinity(details.C) Then
                    res += 1.0 / (Complex.ImaginaryOne * 2 * Math.PI * f * details.C)
                End If

                resultList.Add(New ImpedanceValue(f, res.Real, res.Imaginary))
            Next

            Return New ImpedanceValueReadOnlyCollection(resultList)
        End Function

        Public Function SSR(inputData As ImpedanceValueReadOnlyCollection, reproduction As ImpedanceValueReadOnlyCollection) As Double
            ' Points are paired by index, so both collections must list the same frequencies in
            ' the same order.
            If inputData.Count <> reproduction.Count Then Throw New ArgumentException("Input and reproduction mismatch")

            Dim sum As Double = 0
            For i = 0 To inputData.Count - 1
                Dim dreal = inputData(i).Real - reproduction(i).Real
                Dim dimag = inputData(i).Imaginary - reproduction(i).Imaginary

                sum += dreal * dreal + dimag * dimag
            Next

            Return sum
        End Function

        ''' <summary>
        ''' A single relaxation that equals r at f = 0 and falls towards zero as f grows.
        ''' </summary>
        Private Shared Function Zarc(f As Double, r As Double, tau As Double) As Complex

            Return r / (1.0 + New Complex(0, 2 * Math.PI * f * tau))

        End Function

    End Class
End Namespace
