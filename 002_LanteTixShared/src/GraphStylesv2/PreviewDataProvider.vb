' Makes sample series for the style preview. Each series comes from an integer index that sets a
' value of 50 + 25 × index. GetFreqs centres a logarithmic range of 50 frequencies on that value.
' GetData turns each frequency into a pair of values. GetDataY1 returns the pairs with the second
' value negated, and GetDataY2 returns them as computed.
Imports quasaNia.telnoVan.Misc.modMisc
Imports prilarix.jwGraph

Namespace GraphStylesv2

    Public Class PreviewDataProvider

        Private Const CAP As Double = 0.000001

        ''' <summary>
        ''' The first value of each pair stays as is and the second is negated. GetData makes the
        ''' second value negative for positive frequencies, so the plotted Y1 values come out
        ''' non-negative.
        ''' </summary>
        Public Function GetDataY1(index As Integer) As IList(Of Datapoint)

            Dim out As New List(Of Datapoint)
            ' Index 0 gives 50, and index 2 gives 100.
            Dim resistance As Integer = 50 + index * 25

            Dim f As IList(Of Double) = GetFreqs(resistance)

            For Each current_frequency As Double In f

                Dim res As (Double, Double) = GetData(current_frequency, resistance)

                out.Add(New Datapoint(res.Item1, -res.Item2))

            Next

            Return out

        End Function

        Public Function GetDataY2(index As Integer) As IList(Of prilarix.jwGraph.Datapoint)

            Dim out As New List(Of Datapoint)
            Dim resistance As Integer = 50 + index * 25

            Dim f As IList(Of Double) = GetFreqs(resistance)

            For Each current_frequency As Double In f

                Dim res As (Double, Double) = GetData(current_frequency, resistance)

                out.Add(New Datapoint(res.Item1, res.Item2))

            Next

            Return out

        End Function

        Private Function GetFreqs(r As Double) As IList(Of Double)

            ' For r = 50, c = 0.00005 and 1/(2π·c) ≈ 3183, so f_rc ≈ 3.50. The range then runs
            ' from about 3.18 to about 3.18 million, three decades on each side.
            Dim c As Double = r * CAP
            Dim f_rc As Double = Math.Log10(1 / c / 2 / Math.PI)

            GetFreqs = quasaNia.telnoVan.Misc.modMisc.GetFreqs(10 ^ (f_rc - 3), 10 ^ (f_rc + 3), 50)

        End Function

        Private Function GetData(f As Double, r As Double) As (Double, Double)

            Dim w As Double = 2 * Math.PI * f
            Dim c As Double = CAP

            ' Both values share the same denominator. As frequency nears zero, x approaches r and
            ' y approaches zero. As frequency grows, both values fall toward zero.
            Dim x As Double = 1 / (r * (1 / (r * r) + c * c * w * w))
            Dim y As Double = -c * w / (1 / (r * r) + c * c * w * w)

            GetData = (x, y)

        End Function

        ''' <summary>
        ''' Picks which bound to interpolate against, depending on which side of fatminspace the
        ''' frequency f lies.
        ''' </summary>
        Private Function GetSpacing(maxf As Double, minf As Double, fatminspace As Double, f As Double) As Double

            If f >= fatminspace Then

                GetSpacing = Interpolate(f, maxf, fatminspace, 1, 0.01)

            Else

                GetSpacing = Interpolate(f, minf, fatminspace, 1, 0.01)

            End If


        End Function

    End Class

End Namespace
