' Runs a cuckoo-search style optimiser that maximises a caller-supplied fitness function over
' arrays of doubles. The caller sets FitnessFunction and GetRandomNest, then calls Start. Start
' fills nNests random nests. Each generation it sorts them ascending by fitness and builds one new
' nest from a fitter one using the chosen WalkMode. The new nest displaces a random nest if it is
' strictly fitter, and the worst fraction set by Discovery is re-seeded. BestNest, MedianFitness
' and AverageFitness read the shared nest list, so they are meaningful inside GenerationDone
' handlers and after Start returns, which happens once the Cancellation token is cancelled.
Imports quasaNia.GeneralTools

Namespace telnoVan.Fitting.CuckooSearch
    Public Class CuckooSearch
        ''' <summary>
        ''' Scores a gene array. Higher values count as better, since nests sort ascending and the
        ''' last one is taken as best.
        ''' </summary>
        Public Delegate Function deleFitnessFunction(Genes As Double()) As Double
        ''' <summary>
        ''' Should return a new gene array of the same length on each call, because the walk helpers
        ''' index the best nest's genes by the source nest's length.
        ''' </summary>
        Public Delegate Function deleGetRandomNest() As Double()

        Public FitnessFunction As deleFitnessFunction
        Public GetRandomNest As deleGetRandomNest

        Private Nests As List(Of Nest)
        Property BestFitnesses As List(Of Double)

        ReadOnly Property BestNest As Nest
            Get
                If Nests Is Nothing OrElse Nests.Count = 0 Then
                    Return Nothing
                Else
                    ' Nests sort ascending by Fitness, so the last element is the fittest. Before
                    ' Start, or with no nests, this gives Nothing.
                    Return (From n In Nests Order By n.Fitness Select n).Last
                End If
            End Get
        End Property

        Public Property nNests As Integer = 20
        Public Property NewtonSteps As Integer = 50
        ''' <summary>
        ''' Fraction of nests replaced by random ones each generation. With the defaults, 0.25 × 20
        ''' gives five re-seeded nests.
        ''' </summary>
        Public Property Discovery As Double = 0.25
        ''' <summary>
        ''' Zero or less means no generation limit, so only an outside Cancel ends Start.
        ''' </summary>
        Public Property MaxGenerations As Integer = 1000
        Public Property WalkMode As eWalkMode = eWalkMode.Derivative

        Public Enum eWalkMode
            LevyFlight
            RandomWalk
            Derivative
        End Enum

        Private _CurrentGenerationCount As Integer
        ReadOnly Property CurrentGenerationCount As Integer
            Get
                Return _CurrentGenerationCount
            End Get
        End Property

        ReadOnly Property MedianFitness As Double
            Get
                Dim n = (From i In Nests Order By i.Fitness Select i).ToList
                ' Needs Start to have filled the list. With 20 nests the index is 20 / 2 − 1 = 9,
                ' the lower of the two middle entries of the ascending list.
                Return n(n.Count / 2 - 1).Fitness
            End Get
        End Property

        ReadOnly Property AverageFitness As Double
            Get
                Return (From i In Nests Select i.Fitness).ToList.Average
            End Get
        End Property

        ''' <summary>
        ''' Start replaces this source before its loop, so a Cancel issued before Start has no
        ''' effect. Cancelling during a run, for example from a GenerationDone handler, stops the
        ''' loop before the next generation.
        ''' </summary>
        Property Cancellation As New System.Threading.CancellationTokenSource

        Public Event GenerationDone(Sender As Object, e As GenerationDoneEventArgs)
        Public Event AlgorithmFinished(Sender As Object, e As AlgorithmFinishedEventArgs)

        Public Class GenerationDoneEventArgs
            Inherits EventArgs

        End Class

        Public Class AlgorithmFinishedEventArgs
            Inherits EventArgs

        End Class

        Public Class Nest
            Implements IComparable(Of Nest)

            Public Genes As Double()
            Public Fitness As Double
            ''' <summary>
            ''' Lets List.Sort order nests by Fitness alone, lowest first, which the generation loop
            ''' relies on.
            ''' </summary>
            Public Function CompareTo(other As Nest) As Integer Implements IComparable(Of Nest).CompareTo
                Return Me.Fitness.CompareTo(other.Fitness)
            End Function
        End Class

        Public Sub Start()
            Nests = New List(Of Nest)
            For n As Integer = 1 To Me.nNests
                Dim nn As New Nest
                nn.Genes = Me.GetRandomNest()
                Nests.Add(nn)
            Next

            ' Every initial nest is scored before the loop, because sorting and replacement
            ' compare Fitness values.
            For n As Integer = 0 To Nests.Count - 1
                Nests(n).Fitness = FitnessFunction.Invoke(Nests(n).Genes)
            Next

            Me.BestFitnesses = New List(Of Double)
            Dim cGen As Integer = 0
            ' The conversion to Integer rounds. With 20 nests and Discovery 0.25, CutIndex is 5
            ' and NumRemove is 15.
            Dim CutIndex As Integer = Me.Discovery * Me.nNests
            Dim NumRemove As Integer = (1 - Me.Discovery) * Me.nNests
            _Cancellation = New Threading.CancellationTokenSource
            Do Until Cancellation.IsCancellationRequested
                Nests.Sort()

                ' Picks the source nest from the fitter end of the ascending list. With the
                ' defaults the lower bound is 20 − 1 − 15 = 4.
                Dim cn As Integer = StaticRandom.Next(Me.nNests - 1 - NumRemove, Me.nNests)

                Dim NewNest As Nest
                If Me.WalkMode = eWalkMode.Derivative Then
                    NewNest = Me.GetFromDerivative(Nests(cn), Me.FitnessFunction, Me.BestNest)
                Else
                    If Me.WalkMode = eWalkMode.LevyFlight Then
                        NewNest = Me.GetLevyFlight(Nests(cn), Me.FitnessFunction, Me.BestNest)
                    Else
                        NewNest = Me.GetRandomWalk(Nests(cn), Me.FitnessFunction, Me.BestNest)
                    End If
                End If

                ' The walk helpers return genes only, so the new nest is scored here.
                NewNest.Fitness = Me.FitnessFunction.Invoke(NewNest.Genes)

                Dim RNest As Integer = StaticRandom.Next(0, Me.nNests)

                ' Only a strictly greater fitness replaces the nest; a tie keeps the old one.
                If Nests(RNest).Fitness < NewNest.Fitness Then
                    Nests(RNest) = NewNest
                End If

                ' Re-sorting moves the new nest into its place. The CutIndex lowest entries are
                ' then replaced by freshly scored random nests, so a new nest that lands among
                ' them is lost.
                Nests.Sort()
                For n As Integer = 0 To CutIndex - 1
                    Nests(n) = New Nest
                    Nests(n).Genes = Me.GetRandomNest()
                    Nests(n).Fitness = Me.FitnessFunction.Invoke(Nests(n).Genes)
                Next

                cGen += 1
                Me._CurrentGenerationCount = cGen

                RaiseEvent GenerationDone(Me, New GenerationDoneEventArgs)
                ' The check comes after the increment, so a MaxGenerations of 1000 runs 1001
                ' generations before the loop exits.
                If Me.MaxGenerations > 0 AndAlso cGen > Me.MaxGenerations Then
                    Me.Cancellation.Cancel()
                End If
            Loop
            ' Raised once, after the loop ends, whichever way the cancellation came.
            RaiseEvent AlgorithmFinished(Me, New AlgorithmFinishedEventArgs)
        End Sub

        Private Sub Discover(Nests As List(Of Nest))

        End Sub

        ''' <summary>
        ''' Builds a new nest gene by gene through LevyFlight. Its Fitness is left for the caller to
        ''' set.
        ''' </summary>
        Function GetLevyFlight(SourceNest As Nest, FitnessFunction As deleFitnessFunction, BestNest As Nest) As Nest
            Dim Res As New Nest
            ReDim Res.Genes(SourceNest.Genes.Count - 1)
            For n As Integer = 0 To SourceNest.Genes.Count - 1
                Res.Genes(n) = LevyFlight(SourceNest.Genes(n), BestNest.Genes(n))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Same shape as GetLevyFlight, but each gene gets a plain normal perturbation from
        ''' RandomWalk.
        ''' </summary>
        Function GetRandomWalk(SourceNest As Nest, FitnessFunction As deleFitnessFunction, BestNest As Nest) As Nest
            Dim Res As New Nest
            ReDim Res.Genes(SourceNest.Genes.Count - 1)
            For n As Integer = 0 To SourceNest.Genes.Count - 1
                Res.Genes(n) = RandomWalk(SourceNest.Genes(n), BestNest.Genes(n))
            Next
            Return Res
        End Function

        ''' <summary>
        ''' Hill-climbs from the source genes for NewtonSteps rounds. Each round estimates the
        ''' gradient by central differences, scales it to unit length, and moves one unit along it
        ''' only if that raises fitness. For a deterministic fitness function the result is
        ''' therefore never worse than the starting genes.
        ''' </summary>
        Function GetFromDerivative(SourceNest As Nest, FitnessFunction As deleFitnessFunction, BestNest As Nest) As Nest
            Dim MaxSteps As Integer = NewtonSteps

            Dim NewGenes(SourceNest.Genes.Count - 1) As Double
            ' Works on a copy so the source nest's genes stay untouched.
            SourceNest.Genes.CopyTo(NewGenes, 0)

            Dim SoucreFitness As Double = SourceNest.Fitness
            Dim NewFitness As Double = FitnessFunction.Invoke(NewGenes)

            Dim DerGenes(NewGenes.Count - 1) As Double

            For cs As Integer = 1 To MaxSteps
                Dim LenGradient As Double = 0
                For n As Integer = 0 To NewGenes.Count - 1
                    DerGenes(n) = GetGradient(NewGenes, NewFitness, n, FitnessFunction)
                    LenGradient += DerGenes(n) * DerGenes(n)
                Next

                ' Normalising makes every trial step length 1: a gradient of (3, 4) has length 5
                ' and gives the step (0.6, 0.8).
                LenGradient = Math.Sqrt(LenGradient)

                For n As Integer = 0 To NewGenes.Count - 1
                    DerGenes(n) /= LenGradient
                Next

                Dim TrialGenes(NewGenes.Count - 1) As Double
                For n As Integer = 0 To NewGenes.Count - 1
                    TrialGenes(n) = NewGenes(n) + DerGenes(n)
                Next

                Dim DerFit As Double = FitnessFunction.Invoke(TrialGenes)

                ' A rejected step leaves NewGenes unchanged. Later rounds then recompute the same
                ' gradient for a deterministic function, so a stuck climb stays stuck for the
                ' remaining rounds.
                If DerFit > NewFitness Then
                    For n As Integer = 0 To NewGenes.Count - 1
                        NewGenes(n) = NewGenes(n) + DerGenes(n)
                    Next
                    NewFitness = DerFit
                End If

            Next

            Dim NewNest As New Nest
            ReDim NewNest.Genes(SourceNest.Genes.Count - 1)
            For n As Integer = 0 To NewGenes.Count - 1
                NewNest.Genes(n) = NewGenes(n)
            Next

            Return NewNest
        End Function

        ''' <summary>
        ''' Draws a heavy-tailed step u / |v|^(1/Beta) from two normal draws, with u scaled by
        ''' sigma_u. It then moves Value by 0.01 × step × Value times a further normal draw. Because
        ''' the move is proportional to Value, a gene at zero stays at zero.
        ''' </summary>
        Public Shared Function LevyFlight(Value As Double, Best As Double) As Double
            Dim Beta As Double = 1.5
            Dim sigma_u As Double = 0.6965745025576968

            Dim u As Double = StaticRandom.NextNormRnd(1, 0) * sigma_u
            Dim v As Double = StaticRandom.NextNormRnd(1, 0)
            Dim [step] As Double = u / Math.Abs(v) ^ (1 / Beta)

            Dim stepsize As Double = 0.01 * [step] * Value

            Return Value + stepsize * StaticRandom.NextNormRnd(1, 0)
        End Function

        Public Shared Function RandomWalk(Value As Double, Best As Double) As Double
            Return Value + StaticRandom.NextNormRnd(1, 0)
        End Function

        ''' <summary>
        ''' Central-difference derivative along one gene, (f(x+h) − f(x−h)) / 2h. The step h scales
        ''' with |x| but uses 1e-5 as the floor for |x|, so a zero gene still gets a nonzero step.
        ''' </summary>
        Public Shared Function GetGradient(SourceGenes As Double(), SourceFitness As Double, Index As Integer, Funct As deleFitnessFunction) As Double
            Dim x As Double = SourceGenes(Index)
            Dim hx As Double = 0.00000001489966443 * Math.Max(Math.Abs(x), 0.00001)

            Dim DGenes(SourceGenes.Count - 1) As Double
            SourceGenes.CopyTo(DGenes, 0)

            Dim x1 As Double, x2 As Double

            DGenes(Index) += hx
            x1 = Funct.Invoke(DGenes)

            ' Adding hx and then subtracting it twice leaves the copy at x − hx for the second
            ' evaluation. The caller's array is never changed.
            DGenes(Index) -= hx

            DGenes(Index) -= hx
            x2 = Funct.Invoke(DGenes)

            Return (x1 - x2) / (2 * hx)
        End Function

        ''' <summary>
        ''' Takes one Newton step along a single gene, x − f / f', toward where the fitness would
        ''' reach zero if it were linear there.
        ''' </summary>
        Public Shared Function SlopeWalk(SourceGenes As Double(), SourceFitness As Double, Index As Integer, Funct As deleFitnessFunction) As Double
            Dim x As Double = SourceGenes(Index)
            Dim dy As Double = GetGradient(SourceGenes, SourceFitness, Index, Funct)

            Return x - SourceFitness / dy
        End Function

    End Class
End Namespace
