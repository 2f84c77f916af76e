' Finds local maxima and, optionally, minima in a computed DRT curve and returns them as (ln tau,
' gamma) pairs. Calculate runs GetMaxima and GetMinima as the settings ask. Each keeps only points
' past a height threshold, then looks for points higher or lower than both neighbours in that
' filtered list. The combined list is thinned so that no two consecutive entries lie closer than
' the minimum ln tau distance. RefinePeaks can then replace each pick with the vertex of a
' parabola through it and its two neighbours.
Imports quasaNia.telnoVan.Impedance.DRTv2
Imports quasaNia.telnoVan.Fitting

Namespace telnoVan.Impedance.DRTv2.Analyses.PeakPicking

    ''' <summary>
    ''' An immutable peak position on the ln tau axis with its gamma height, used both for raw picks
    ''' and for refined peaks.
    ''' </summary>
    Public Structure PickedPeak

        Public ReadOnly LnTau As Double
        Public ReadOnly Gamma As Double

        Public Sub New(lnTau As Double, gamma As Double)

            Me.LnTau = lnTau
            Me.Gamma = gamma

        End Sub

    End Structure

    ''' <summary>
    ''' ReadOnlyCollection wraps the given list instead of copying it, so later changes to that list
    ''' stay visible through this collection.
    ''' </summary>
    Public Class PickedPeakCollection
        Inherits ObjectModel.ReadOnlyCollection(Of PickedPeak)

        Public Sub New(list As IList(Of PickedPeak))

            MyBase.New(list)

        End Sub

    End Class

    Public Class PeakPickingResult
        Inherits DRTAnalysisResultBase

        Private _Peaks As PickedPeakCollection

        Public Sub New(peaks As IList(Of PickedPeak))

            ' A null list is rejected; an empty list is allowed and gives a result with no peaks.
            If peaks Is Nothing Then Throw New ArgumentNullException(NameOf(peaks))

            Me._Peaks = New PickedPeakCollection(peaks)

        End Sub

        Public ReadOnly Property Peaks As PickedPeakCollection
            Get
                Return Me._Peaks
            End Get
        End Property

    End Class

    Public Class PeakPickingSettings
        Inherits DRTAnalysisMethodSettingsBase

        ''' <summary>
        ''' Fraction of the largest gamma (largest absolute gamma for minima) that a point must
        ''' reach to be a candidate; 0.1 with a maximum of 2.0 gives a threshold of 0.2.
        ''' </summary>
        Private _RelativeHeightLimit As Double
        ''' <summary>
        ''' Consecutive picks closer than this in ln tau are thinned to the one with larger gamma;
        ''' zero or a negative value turns the thinning off.
        ''' </summary>
        Private _MinimumLnTauDistance As Double
        Private _RefinePeakPositions As Boolean
        Private _PickMinima As Boolean
        Private _PickMaxima As Boolean

        ''' <summary>
        ''' Values are stored as given, without range checks.
        ''' </summary>
        Public Sub New(relHeight As Double, minLnTauDistance As Double, refinePositions As Boolean, pickMinima As Boolean, pickMaxima As Boolean)

            Me._RelativeHeightLimit = relHeight
            Me._MinimumLnTauDistance = minLnTauDistance
            Me._RefinePeakPositions = refinePositions
            Me._PickMinima = pickMinima
            Me._PickMaxima = pickMaxima

        End Sub

        Public ReadOnly Property RelativeHeightLimit As Double
            Get
                Return Me._RelativeHeightLimit
            End Get
        End Property

        Public ReadOnly Property MinimumLnTauDistance As Double
            Get
                Return Me._MinimumLnTauDistance
            End Get
        End Property

        Public ReadOnly Property RefinePeakPositions As Boolean
            Get
                Return Me._RefinePeakPositions
            End Get
        End Property

        Public ReadOnly Property PickMinima As Boolean
            Get
                Return Me._PickMinima
            End Get
        End Property

        Public ReadOnly Property PickMaxima As Boolean
            Get
                Return Me._PickMaxima
            End Get
        End Property

    End Class

    Public Class PeakPickingAnalysis
        Inherits DRTAnalysisMethodBase(Of PeakPickingSettings, PeakPickingResult)

        ''' <summary>
        ''' Enumerable.Max throws on an empty result.Data. A maximum is a candidate strictly greater
        ''' than the candidates before and after it in the filtered list, so flat tops and the first
        ''' and last candidates are never picked. Its neighbours may be far apart on the original
        ''' curve when the points between them fell below the threshold.
        ''' </summary>
        Private Function GetMaxima(data As DRTInputData, result As DRTResult, settings As PeakPickingSettings, cancellationToken As System.Threading.CancellationToken) As List(Of IdxPickedPeak)

            Dim possibleMaxima As New List(Of DRTPoint)
            Dim maxGamma = result.Data.Max(Function(d) d.Gamma)
            Dim limit = maxGamma * settings.RelativeHeightLimit

            For Each p In result.Data

                If p.Gamma >= limit Then
                    possibleMaxima.Add(p)
                End If

            Next

            Dim maxima As New List(Of IdxPickedPeak)

            ' Running from 1 to Count - 2 keeps both neighbour lookups in range; with fewer than
            ' three candidates no maxima are returned.
            For i = 1 To possibleMaxima.Count - 2

                Dim current = possibleMaxima(i)
                Dim low = possibleMaxima(i - 1)
                Dim high = possibleMaxima(i + 1)

                If current.Gamma > high.Gamma AndAlso current.Gamma > low.Gamma Then
                    ' The two neighbouring candidates are stored so that RefinePeaks can fit a
                    ' parabola through all three points.
                    maxima.Add(New IdxPickedPeak(i, New PickedPeak(current.LnTau, current.Gamma), low, high))
                End If

            Next

            Return maxima

        End Function

        ''' <summary>
        ''' Mirrors GetMaxima for troughs, with the threshold taken from the largest absolute gamma.
        ''' With a largest |gamma| of 2.0 and a limit of 0.1, only points at or below -0.2 are
        ''' candidates. A limit of 0 admits every non-positive point.
        ''' </summary>
        Private Function GetMinima(data As DRTInputData, result As DRTResult, settings As PeakPickingSettings, cancellationToken As System.Threading.CancellationToken) As List(Of IdxPickedPeak)

            Dim possibleMinima As New List(Of DRTPoint)
            Dim maxGamma = result.Data.Max(Function(d) Math.Abs(d.Gamma))
            Dim limit = maxGamma * settings.RelativeHeightLimit

            For Each p In result.Data

                If p.Gamma <= -limit Then
                    possibleMinima.Add(p)
                End If

            Next

            Dim minima As New List(Of IdxPickedPeak)

            For i = 1 To possibleMinima.Count - 2

                Dim current = possibleMinima(i)
                Dim low = possibleMinima(i - 1)
                Dim high = possibleMinima(i + 1)

                If current.Gamma < high.Gamma AndAlso current.Gamma < low.Gamma Then
                    minima.Add(New IdxPickedPeak(i, New PickedPeak(current.LnTau, current.Gamma), low, high))
                End If

            Next

            Return minima

        End Function

        ''' <summary>
        ''' Maxima are appended before minima, each group in the order of result.Data.
        ''' </summary>
        Public Overrides Function Calculate(data As DRTInputData, result As DRTResult, settings As PeakPickingSettings, cancellationToken As System.Threading.CancellationToken) As PeakPickingResult

            Dim pickedPeaks As New List(Of IdxPickedPeak)

            If settings.PickMaxima Then
                pickedPeaks.AddRange(Me.GetMaxima(data, result, settings, cancellationToken))
            End If

            If settings.PickMinima Then
                pickedPeaks.AddRange(Me.GetMinima(data, result, settings, cancellationToken))
            End If

            If settings.MinimumLnTauDistance > 0 Then

                Dim removedPeaks As New List(Of IdxPickedPeak)
                Dim loop1RemovedAnyPeak As Boolean

                ' Each pass finds the first consecutive pair closer than the minimum distance,
                ' removes the member with lower gamma (the earlier one on a tie) and restarts,
                ' until a pass removes nothing. Example: picks at -2.0 (gamma 1.0) and -1.7 (gamma
                ' 0.5) with a minimum of 0.5 differ by 0.3, so the second is dropped.
                Do

                    loop1RemovedAnyPeak = False

                    For i = 1 To pickedPeaks.Count - 1
                        Dim current = pickedPeaks(i)
                        Dim low = pickedPeaks(i - 1)

                        If Math.Abs(low.Peak.LnTau - current.Peak.LnTau) < settings.MinimumLnTauDistance Then

                            If low.Peak.Gamma > current.Peak.Gamma Then
                                pickedPeaks.RemoveAt(i)
                            Else
                                pickedPeaks.RemoveAt(i - 1)
                            End If

                            loop1RemovedAnyPeak = True
                            ' The scan restarts because RemoveAt shifted the indices of the
                            ' entries after the removed one.
                            Exit For

                        End If

                    Next
                Loop While loop1RemovedAnyPeak

            End If

            Dim peaks = Me.RefinePeaks(pickedPeaks, settings, cancellationToken)

            Return New PeakPickingResult(peaks)

        End Function

        ''' <summary>
        ''' Peaks keep their order. With refinement on, the pick and both neighbours go to
        ''' Get2ndOrderPoly, and the extreme of that quadratic gives the new ln tau (Item1) and
        ''' gamma (Item2); otherwise each pick passes through unchanged.
        ''' </summary>
        Private Function RefinePeaks(peaks As IList(Of IdxPickedPeak), settings As PeakPickingSettings, cancellationToken As Threading.CancellationToken) As IList(Of PickedPeak)

            Dim refinedPeaks As New List(Of PickedPeak)

            For Each pickedPeak In peaks
                If settings.RefinePeakPositions Then
                    Dim x1 = pickedPeak.Peak.LnTau
                    Dim y1 = pickedPeak.Peak.Gamma
                    Dim x2 = pickedPeak.Neighbor1.LnTau
                    Dim y2 = pickedPeak.Neighbor1.Gamma
                    Dim x3 = pickedPeak.Neighbor2.LnTau
                    Dim y3 = pickedPeak.Neighbor2.Gamma

                    Dim coeffs = PolynomalRegression.Get2ndOrderPoly(x1, y1, x2, y2, x3, y3)
                    Dim result = PolynomalRegression.Get2ndOrderPolyExtreme(coeffs(0), coeffs(1), coeffs(2))
                    refinedPeaks.Add(New PickedPeak(result.Item1, result.Item2))
                Else
                    refinedPeaks.Add(pickedPeak.Peak)
                End If
            Next

            Return refinedPeaks

        End Function

        ''' <summary>
        ''' Index is the position in the height-filtered candidate list, not in result.Data; the
        ''' neighbours are the candidates on either side of the pick.
        ''' </summary>
        Private Structure IdxPickedPeak

            Public ReadOnly Index As Integer
            Public ReadOnly Peak As PickedPeak
            Public ReadOnly Neighbor1 As DRTPoint
            Public ReadOnly Neighbor2 As DRTPoint

            Public Sub New(idx As Integer, peak As PickedPeak, neighbor1 As DRTPoint, neighbor2 As DRTPoint)

                Me.Index = idx
                Me.Peak = peak
                Me.Neighbor1 = neighbor1
                Me.Neighbor2 = neighbor2

            End Sub

        End Structure

    End Class

End Namespace
