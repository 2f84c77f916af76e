Imports System.Threading


Namespace telnoVan.Fitting.GeneticAlgorithm

  Public Class Algorithm
    ' implements a genetic algorithm that fits a set of parameters such that the
    ' Cost Function (-> FitnessFunction) is minimized.
    ' Refinement gradually optimizes the outcomes of the parameter fitting

    Public Enum enCrossover As Integer
      Onepoint = 1 ' see https://en.wikipedia.org/wiki/Crossover_(genetic_algorithm)
      Twopoint = 2
      Uniform = 3
    End Enum
    Public Enum enSelection As Integer
      BestHalf = 1 ' each generations pick the best half for forming random pairs
      Tournament = 2 ' each subgroup of the population is searched for the best individual, these become the parents
      Roulette = 3 ' the probability of being picked as a progenitor is proportional to the fitness of an individual
    End Enum

    Private ReadOnly parallelDegree As Integer = -1

    Public Sub New(parallelDegree As Integer)
      MyBase.New()
      ' Zero or a negative value becomes -1, which ParallelOptions.MaxDegreeOfParallelism treats
      ' as no limit.
      Me.parallelDegree = If(parallelDegree <= 0, -1, parallelDegree)
    End Sub


    Public Property RefineBestOnly As Boolean = False

    ''' <summary>
    ''' Nothing until StartEvolution has built a population.
    ''' </summary>
    Public ReadOnly Property BestIndividual() As Individual
      Get
        If Population Is Nothing Then
          Return Nothing
        Else
          Return Population.GetFittest()
        End If
      End Get
    End Property
    Private Population As Population

    ''' <summary>
    ''' Valid only after StartEvolution has created a population, because unlike BestIndividual
    ''' there is no Nothing check.
    ''' </summary>
    Public ReadOnly Property AverageFitness As Double
      Get
        Return Population.GetAverageFitness()
      End Get
    End Property

    Public ReadOnly Property MedianFitness As Double
      Get
        Return Population.GetMedianFitness()
      End Get
    End Property

    Private nG As Long
    Public ReadOnly Property GenerationCount As Long
      Get
        Return nG
      End Get
    End Property
    Private times As Queue(Of Double)
    Public ReadOnly Property AverageGenerationTime As Double
      Get
        ' Returns 0 until the first generation has been timed.
        If times IsNot Nothing AndAlso times.Count > 0 Then
          Return times.Average
        Else
          Return 0
        End If
      End Get
    End Property

    Private _Earthquakecount As Integer
    Public ReadOnly Property EarthquakeCount As Integer
      Get
        Return _Earthquakecount
      End Get
    End Property

    Public CrossoverMethod As enCrossover = enCrossover.Onepoint, SelectionMethod As enSelection = enSelection.Tournament
    Public mutationRate As Double = 0.0075
    'Set to 0.75% the initial mutation rate. This prevents crossovers of very similar 
    'individuals so the algorithm can continue to explore diverse solutions
    '(a value that is too large does not allow for convergence.)
    Public PopulationCount As Integer = 100

    Public nGenes As Integer = -1
    Public DoEarthquakes As Boolean = True
    'Sets the number of contiguous generations in which the best solution remains 
    'the same, before forcibly shaking up the genome and triggering massive mutations
    Public EarthquakeMinGenerations As Integer = 500

    Private Function RefineIndividual(Individual As Individual, token As CancellationToken) As IReadOnlyCollection(Of Double)
      ' The default refinement returns the genes unchanged and ignores the token, so each
      ' refinement step costs one extra fitness evaluation.
      Return Individual.Genes.ToList ' loads the genes without change
    End Function

    Public RefinementFunction As GenericAlgorithmMisc.deleRefinementFunction = AddressOf RefineIndividual
    ''' <summary>
    ''' The default generator needs GeneLimits and GeneDoLog to be set before evolution starts.
    ''' </summary>
    Public RandomgeneFunction As GenericAlgorithmMisc.deleCreateRandomGene = AddressOf CreateRandomGene
    Public GeneLimits As Double()()
    Public GeneDoLog As Boolean()
    ''' <summary>
    ''' The two rows of GeneLimits may hold the bounds in either order, because Min and Max pick
    ''' them out. For example, with bounds 10 and 2 and r = 0.25 the gene is 0.25 * 8 + 2 = 4.
    ''' GeneDoLog and both GeneLimits rows must have an entry for Index.
    ''' </summary>
    Public Function CreateRandomGene(Index As Integer) As Double
      If GeneDoLog(Index) Then
        Return quasaNia.GeneralTools.StaticRandom.NextLogRandom(Math.Min(GeneLimits(0)(Index), GeneLimits(1)(Index)), Math.Max(GeneLimits(0)(Index), GeneLimits(1)(Index)))
      Else
        Dim r As Double = quasaNia.GeneralTools.StaticRandom.NextDouble()
        Dim vmin As Double = Math.Min(GeneLimits(0)(Index), GeneLimits(1)(Index))
        Dim vmax As Double = Math.Max(GeneLimits(0)(Index), GeneLimits(1)(Index))
        Return r * (vmax - vmin) + vmin
      End If
    End Function


    ''' <summary>
    ''' This must be set before StartEvolution. Lower values are fitter, since selection and
    ''' refinement keep the smaller fitness.
    ''' </summary>
    Public FitnessFunction As GenericAlgorithmMisc.deleFitnessFunction
    Public CancellationFunction As GenericAlgorithmMisc.deleCancellation

    Public Event EarthquakeHappened(ByVal Sender As Object, e As System.EventArgs)
    Public Event PopulationEvolved(ByVal Sender As Object, e As System.EventArgs)
    Public Event AlgorithmStopped(ByVal Sender As Object, e As System.EventArgs)


    ''' <summary>
    ''' PopulationCount is rounded up to a multiple of 4 so that half of it is even and the
    ''' best-half pairing uses every parent. For example, 101 becomes 102 and then 104, and 98
    ''' becomes 100.
    ''' </summary>
    Public Sub StartEvolution(token As CancellationToken)
      ' start with a population of solutions
      ' it is recommended that PopulationCount is choosen as an even number
      ' as the algorithm is more effective when half of the population is selected for breeding
      If PopulationCount Mod 2 <> 0 Then PopulationCount += 1

      ' make sure that PopulationCount is a multiple of 4
      If (PopulationCount / 2) Mod 2 <> 0 Then PopulationCount += 2

      Dim impossible As Integer = 0
      ' Populations are rebuilt up to 10 times until at least one member has a finite, non-NaN
      ' fitness.
      Do
        Population = New quasaNia.telnoVan.Fitting.GeneticAlgorithm.Population(Me, PopulationCount, token)

        If Not RefineBestOnly Then
          ' refine all population members (members are evaluated in parallel, see sub)
          RefinePopulation(Population, token)
        End If

        token.ThrowIfCancellationRequested()

        Population.UpdateFitness(Me, token)

        impossible += 1
      Loop Until impossible >= 10 Or Population.Individuals.Where(Function(d)
                                                                     ' sadly this seems to happen very frequently, maybe due to numeric errors of individual solutions
                                                                     Return Not Double.IsInfinity(d.Fitness) AndAlso Not Double.IsNaN(d.Fitness)
                                                                   End Function).Count > 0
      ' AlgorithmStopped is raised before the exception so listeners learn of the stop even on
      ' failure.
      If Not Population.Individuals.Any(Function(d) Not Double.IsInfinity(d.Fitness) AndAlso Not Double.IsNaN(d.Fitness)) Then
        RaiseEvent AlgorithmStopped(Me, New EventArgs())
        Throw New InvalidOperationException("A valid population could not be created after 10 tries.")
      End If
      ' SetGenes replaces the best individual's genes even when the refined fitness is worse.
      If RefineBestOnly Then
        Dim refinedGenes = RefinementFunction(BestIndividual, token)
        Dim refinedFit = FitnessFunction(refinedGenes, token)
        BestIndividual.SetGenes(refinedGenes, refinedFit)
      End If

      ' start evolution loop
      Me.times = New Queue(Of Double)
      _Earthquakecount = 0
      nG = 1
      ' Starting at PositiveInfinity makes the first finite best fitness reset the stall counters.
      Dim lastMinFit As Double = Double.PositiveInfinity
      Dim generationsWithoutAchievement As Integer = 0
      Dim generationsEqual As Long = 0
      Dim times As New List(Of Double)
      Do
        token.ThrowIfCancellationRequested()

        Dim t1 As New Stopwatch()
        t1.Start()
        Dim curMinFit As Double = BestIndividual.Fitness
        ' Exact Double comparison: any change in the best fitness, however small, restarts the
        ' count toward an earthquake.
        If curMinFit <> lastMinFit Then
          lastMinFit = curMinFit
          generationsWithoutAchievement = 0
          generationsEqual = 0
        End If
        generationsWithoutAchievement += 1
        generationsEqual += 1

        ' With EarthquakeMinGenerations at 500, the earthquake fires on the 501st pass without a
        ' change in the best fitness. The population is then refined again the same way as at
        ' start.
        If DoEarthquakes AndAlso generationsEqual > EarthquakeMinGenerations Then
          ' for the prevention of early convergence, a part of the population might undergo an "Earthquake" (each gene of two individuals is totally modified)
          Population.Earthquake(Me, token)

          ' recalculate the best fitness
          If Not RefineBestOnly Then
            ' refine all population members (members are evaluated in parallel, see sub)
            RefinePopulation(Population, token)
          Else
            Dim refinedGenes = RefinementFunction(BestIndividual, token)
            Dim refinedFit = FitnessFunction(refinedGenes, token)
            BestIndividual.SetGenes(refinedGenes, refinedFit)
          End If

          generationsEqual = 0
          _Earthquakecount += 1
          ' The counter is incremented before raising, so handlers see the new EarthquakeCount.
          RaiseEvent EarthquakeHappened(Me, New EventArgs)
        End If

        ' each pass of the loop represents a generation of the solution set
        Population = evolvePopulation(Population, token)
        ' The initial population counts as generation 1, so GenerationCount is 2 after the first
        ' evolve.
        nG += 1

        ' Handlers run synchronously on this thread before the stopwatch stops, so their time
        ' counts toward AverageGenerationTime.
        RaiseEvent PopulationEvolved(Me, New EventArgs)

        t1.Stop()
        ' Me. is required because the local list named times shadows the field. Ticks divided by
        ' Frequency times 1000 gives milliseconds, for example 25,000 ticks at 10,000,000 Hz gives
        ' 2.5 ms. Only the last 100 timings are kept.
        Me.times.Enqueue((CDbl(t1.ElapsedTicks) / CDbl(Stopwatch.Frequency)) * 1000)
        If Me.times.Count > 100 Then Me.times.Dequeue()
      Loop Until CancellationFunction(Me)
      RaiseEvent AlgorithmStopped(Me, New EventArgs)
    End Sub


    ''' <summary>
    ''' RefinementFunction and FitnessFunction are called concurrently here and must tolerate
    ''' parallel calls. A cancelled token makes Parallel.ForEach throw OperationCanceledException.
    ''' </summary>
    Private Sub RefinePopulation(population As Population, token As CancellationToken)
      ' refines population members individually in parallel, by best effort
      Parallel.ForEach(population.Individuals, New ParallelOptions() With {.MaxDegreeOfParallelism = parallelDegree, .CancellationToken = token}, Sub(indiv As Individual)
                                                                                                                                                  Dim newgenes As IReadOnlyCollection(Of Double) = RefinementFunction(indiv, token)
                                                                                                                                                  Dim newfit As Double = FitnessFunction(newgenes, token)
                                                                                                                                                  ' Equal fitness is accepted. A NaN newfit fails the
                                                                                                                                                  ' comparison, so the old genes are kept.
                                                                                                                                                  If newfit <= indiv.Fitness Then indiv.SetGenes(newgenes, newfit)
                                                                                                                                                End Sub)
    End Sub

    Private Function evolvePopulation(ByVal pop As Population, token As CancellationToken) As Population
      Dim newPopulation As Population
      ' Any SelectionMethod other than BestHalf, Roulette included, takes the tournament branch
      ' below.
      If SelectionMethod = enSelection.BestHalf Then
        ' fittest 50% of population
        Dim Parents = SelectParents_BestHalf(pop)
        Dim Children As List(Of Individual) = New List(Of Individual)

        For i As Integer = 0 To Parents.Count - 1
          ' auto add the fittest 50%
          Children.Add(Parents(i))
        Next

        Dim indices As New List(Of Integer)
        For i As Integer = 0 To Parents.Count - 1
          indices.Add(i)
        Next
        Dim offsprings As New List(Of Individual)
        ' Parents are drawn without replacement, two per pass. With 100 individuals there are 50
        ' parents, 25 pairs and 50 offspring, so Children reaches 100 just as the index list
        ' empties. An odd parent count would leave one index, and the second draw would then index
        ' an empty list.
        Do
          ' select two random parents
          Dim i1 As Integer = indices(quasaNia.GeneralTools.StaticRandom.Next(0, indices.Count))
          indices.Remove(i1)
          Dim i2 As Integer = indices(quasaNia.GeneralTools.StaticRandom.Next(0, indices.Count))
          indices.Remove(i2)

          ' they are crossed
          Dim newIndividuals As Individual() = Crossover(Parents(i1), Parents(i2), token)

          ' both results are subjected to mutation
          Mutate(newIndividuals(0), token)
          Mutate(newIndividuals(1), token)

          ' and added to the next generations list
          Children.Add(newIndividuals(0))
          Children.Add(newIndividuals(1))

          offsprings.AddRange(newIndividuals)
        Loop Until Children.Count >= pop.Size


        ' Offspring take their refined genes unconditionally, even if the refined fitness is
        ' worse. RefinePopulation, by contrast, keeps a refinement only when it is not worse.
        If Not RefineBestOnly Then
          ' refine all offsprings (evaluated in parallel)
          Parallel.ForEach(offsprings, New ParallelOptions() With {.MaxDegreeOfParallelism = parallelDegree, .CancellationToken = token}, Sub(indiv As Individual)
                                                                                                                                            Dim newgenes As IReadOnlyCollection(Of Double) = RefinementFunction(indiv, token)
                                                                                                                                            Dim newfit As Double = FitnessFunction(newgenes, token)
                                                                                                                                            indiv.SetGenes(newgenes, newfit)
                                                                                                                                          End Sub)
        Else
          ' Me.Population still refers to pop here, so this refines an individual of the old
          ' generation. Children holds the parents by reference, so a refined parent carries over.
          Dim refinedGenes = RefinementFunction(BestIndividual, token)
          Dim refinedFit = FitnessFunction(refinedGenes, token)
          BestIndividual.SetGenes(refinedGenes, refinedFit)
        End If

        ' and the non-progenitors are finally replaced by the offsprings
        newPopulation = New Population(Me)
        newPopulation.Individuals.AddRange(Children)
      Else
        'Over-elitism can lead to early convergence and the algorithm getting trapped in a local minimum.
        'For this reason it is recommended to turn elitism off.
        'Elitism (i.e., replace the worst of the newpopulation by the fittest of the old one) 
        'makes only sense if selection of the new population is done by the best-half or by some
        'stochastic process. For the tournament approach the selection of the next population
        'contains a bit of elitism, because the fittest of each group "survives"

        Dim parents As Individual() = TournamentSelect(2, pop, 0.3, False) ' one can adapt the size of the tournament (if larger, it will increase the selective
        'pressure against weaker solutions; smaller, bolsters exploration but will detract from convergence)

        ' Select parents, they are allowed to produce offsprings, cross them (see below)
        Dim newIndividuals As Individual() = Crossover(parents(0), parents(1), token)


        For i As Integer = 0 To newIndividuals.Count - 1
          ' algorithm also depends on the mutation rate, as one stage of evolving a
          ' solution after selecting the fittest individuals. Mutating a gene introduces changes
          ' in molecular structure, allowing crossover to produce differentiated descendant
          ' individuals. The mutation rate is usually controlled either systematically or
          ' randomly. If the rate is too low, it will be difficult to explore the search space and
          ' find a reasonably good solution (early convergence), whereas a high mutation
          ' rate drives the search away from any reasonable solution.
          Mutate(newIndividuals(i), token)
        Next

        ' first sort the current population, so that the least fit individuals are at the end
        ' of the population list and can be replaced by index
        pop.Individuals.Sort()

        ' In the tournament branch one pass replaces only four individuals: the two crossed and
        ' mutated offspring plus two made by Individual.Create.
        Dim child1 As Individual = Individual.Create(Me, token)
        Dim child2 As Individual = Individual.Create(Me, token)

        Dim Newindivs() As Individual = {newIndividuals(0), newIndividuals(1), child1, child2}
        Dim count1 As Integer = Newindivs.Count
        Dim count2 As Integer = pop.Individuals.Count
        ' The four new individuals overwrite the last four slots after sorting, for example
        ' indices 96 to 99 of 100. This happens even when they are worse, so the population needs
        ' at least 4 members.
        For i As Integer = 0 To Newindivs.Count - 1
          If Not RefineBestOnly Then
            Dim newgenes As IReadOnlyCollection(Of Double) = RefinementFunction(Newindivs(i), token)
            Dim newfit As Double = FitnessFunction(newgenes, token)
            Newindivs(i).SetGenes(newgenes, newfit)
          End If
          ' replace the least fit individuals of the previous generation with the new individuals
          pop.Individuals((count2 - count1) + i) = Newindivs(i)
        Next
        ' With RefineBestOnly the four new individuals are kept unrefined, and only the current
        ' fittest is refined.
        If RefineBestOnly Then
          Dim refinedGenes = RefinementFunction(BestIndividual, token)
          Dim refinedFit = FitnessFunction(refinedGenes, token)
          BestIndividual.SetGenes(refinedGenes, refinedFit)
        End If
        newPopulation = pop
      End If

      Return newPopulation
    End Function

    Private Function ActualTournamentSelect(n As Integer, population As Population, tau As Double, LetIn As Boolean) As Individual()
      ' see https://www.tutorialspoint.com/genetic_algorithms/genetic_algorithms_selection.htm
      Dim p As Double = 0.5, q As Double = 1 - p

      Dim IndivsLeftInPop As List(Of Individual) = population.Individuals.ToList
      ' performs tournament selection, which selects random individuals
      ' from the population to create a tournament subset. In a full
      ' tournament, the fittest individual in the subset set would be
      ' selected as a parent.
      Dim tournamentWinners As List(Of Individual) = New List(Of Individual)
      ' However, each individual has a probability
      ' of winning that tournament and being selected as a parent. In
      ' other words, some sub-optimal individuals may also be selected.
      ' Tournaments with probabilistic outcomes also help maintain
      ' diversity in the population.

      For i As Integer = 0 To n - 1
        ' Creates a tournament set that contains n*tau individuals
        Dim curTourSet As List(Of Individual) = New List(Of Individual)(IndivsLeftInPop)
        ' In DEAP TournamentSelect implementation, creates a tournament smaller and smaller every time,
        ' selects the best from the last tournament and then enters all individuals back to give the
        ' next tournament the strongest.
        Dim tourSize As Integer = CInt((population.Size - i) * tau)
        Dim Tournament As List(Of Individual) = New List(Of Individual)
        For j As Integer = 0 To tourSize - 1
          Dim selection As Integer = quasaNia.GeneralTools.StaticRandom.Next(0, curTourSet.Count)
          Tournament.Add(curTourSet(selection))
          curTourSet.RemoveAt(selection)
        Next
        Tournament = (From ind As Individual In Tournament Order By ind.Fitness).ToList

        ' Selects a winner based on probability p
        ' And winner is first individual, No Else branch, 
        ' the _smallest_ element is the candidate winner.
        ' this seems to be a mistake in https://www.tutorialspoint.com/genetic_algorithms/genetic_algorithms_selection.htm
        ' see DEAP tournamentSelect()
        Dim pWins As Double = 0
        Dim pSel As Double = quasaNia.GeneralTools.StaticRandom.NextDouble()
        Dim selected As Boolean = False
        For j As Integer = 0 To tourSize - 1
          Dim k As Integer = tourSize - j - 1
          Dim p_i As Double = p * Math.Pow(q, k)
          pWins += p_i
          If pWins > pSel Then
            tournamentWinners.Add(Tournament(j))
            IndivsLeftInPop.Remove(Tournament(j))
            selected = True
            Exit For
          End If
        Next

        ' In this slightly odd case, where every individual in the tournament fails, the best loses.
        If Not selected Then
          Dim withdraw As Individual = Tournament.Last
          tournamentWinners.Add(withdraw)
          IndivsLeftInPop.Remove(withdraw)
        End If
      Next

      ' Returns the selected parents as Tournament winners, check size
      Return tournamentWinners.ToArray()
    End Function

    ''' <summary>
    ''' Each of the n rounds draws CInt(tau * remaining) candidates with replacement and keeps the
    ''' lowest Fitness. With 100 individuals and tau 0.3 that is 30 draws, then CInt(29.7) = 30. The
    ''' product must round to at least 1, otherwise Nothing is added as a winner.
    ''' </summary>
    Private Function TournamentSelect(n As Integer, population As Population, tau As Double, LetIn As Boolean) As Individual()
      ' for each selection we take tau*<number of individuals in population> random individuals
      ' and select the best one for the matting
      Dim tournamentWinners As List(Of Individual) = New List(Of Individual)
      Dim indivsLeftInPop As List(Of Individual) = New List(Of Individual)
      ' The list holds references to the individuals, so removing a winner from it leaves
      ' population.Individuals unchanged.
      indivsLeftInPop.AddRange(population.Individuals) ' keep only shallow copies
      For i As Integer = 1 To n
        Dim tournamentSize As Integer = CInt(tau * indivsLeftInPop.Count)
        Dim best As Individual = Nothing
        For j As Integer = 1 To tournamentSize
          Dim candidate As Individual = indivsLeftInPop(quasaNia.GeneralTools.StaticRandom.Next(0, indivsLeftInPop.Count))

          ' The strict comparison keeps the earlier draw on ties, and a NaN fitness only wins if
          ' it is drawn first.
          If best Is Nothing OrElse candidate.Fitness < best.Fitness Then best = candidate
        Next
        tournamentWinners.Add(best)

        ' With LetIn False a winner cannot be drawn again, so the parents are distinct
        ' individuals.
        If Not LetIn Then indivsLeftInPop.Remove(best)
      Next
      Return tournamentWinners.ToArray()
    End Function

    Private Function TournamentSelect(n As Integer, population As Population, tau As Double) As Individual()
      ' performs tournament selection, which selects random individuals
      ' from the population to create a tournament subset. In a full
      ' tournament, the fittest individual in the subset set would be
      ' selected as a parent.

      Dim indexsize As Integer = population.Individuals.Count

      ' Randomly shuffle the indices of the population set of competitors
      Dim indices() As Integer
      ReDim indices(0 To (indexsize - 1))
      For i As Integer = 0 To indices.Length - 1 : indices(i) = i : Next i
      For i As Integer = 0 To indices.Length - 1
        Dim rndInd As Integer = quasaNia.GeneralTools.StaticRandom.Next(i, indices.Length)
        Dim save As Integer = indices(rndInd)
        indices(rndInd) = indices(i)
        indices(i) = save
      Next i

      ' Then select k = n*tau from that set,
      ' where k is the "tournament size"
      Dim tournamentsize As Integer = CType(tau * indexsize, Integer)
      ' Ensure at least n
      If tournamentsize < n Then tournamentsize = n

      ' Assign these to individuals in a list of size k
      Dim tournament() As Individual
      ReDim tournament(0 To (tournamentsize - 1))
      For i As Integer = 0 To tournamentsize - 1
        tournament(i) = population.Individuals(indices(i))
      Next i

      ' sort by fitness
      System.Array.Sort(tournament)

      ' Return parents as winners, check size
      Dim winners() As Individual
      ReDim winners(0 To (n - 1))
      For i As Integer = 0 To n - 1
        winners(i) = tournament(i)
      Next i

      Return winners
    End Function

    ''' <summary>
    ''' Any other CrossoverMethod value, including undefined ones, falls through to uniform
    ''' crossover.
    ''' </summary>
    Private Function Crossover(Parent1 As Individual, Parent2 As Individual, token As CancellationToken) As Individual()
      Select Case CrossoverMethod
        Case Algorithm.enCrossover.Onepoint
          Return Crossover_OnePoint(Parent1, Parent2, token)
        Case Algorithm.enCrossover.Twopoint
          Return Crossover_TwoPoint(Parent1, Parent2, token)
        Case Else
          Return Crossover_Uniform(Parent1, Parent2, token)
      End Select
    End Function


    Private Function SelectParents_BestHalf(Pop As Population) As List(Of Individual)
      ' returns the best 50%
      Pop.Individuals.Sort() ' ensure fitness-based sorting
      Dim Parents As New List(Of Individual)
      For i As Integer = 0 To CInt(Math.Floor(Pop.Individuals.Count / 2)) - 1
        Parents.Add(Pop.Individuals(i)) ' hence this is simply the first half after sorting
      Next
      Return Parents
    End Function

    Private Function GetIntegerSet(Size As Integer, Amount As Integer) As List(Of Integer)
      Dim ArgList As New List(Of Integer)
      For i As Integer = 0 To Size - 1
        ArgList.Add(i) ' a list of all indices in the set, parents will be reject in the procedure
      Next
      Dim Set_ As New List(Of Integer)
      For i As Integer = 1 To Amount
        Dim NewKandidate As Integer = ArgList(quasaNia.GeneralTools.StaticRandom.Next(0, ArgList.Count))
        Set_.Add(NewKandidate)
        ArgList.Remove(NewKandidate)
      Next
      Return Set_
    End Function
    Private Function SelectParents_Tournament(Pop As Population) As List(Of Individual)
      ' implements https://en.wikipedia.org/wiki/Tournament_selection
      ' each time select a number of children
      ' within each the best one is selected
      Dim SubGroupSize As Integer = Math.Max(CInt(Pop.Size / 12), 3)
      Dim IndivIndices As New List(Of Integer)
      For i As Integer = 0 To Pop.Size - 1
        IndivIndices.Add(i) ' a list of all indices in the set, parents will be reject in the procedure
      Next
      Dim BestFitness As New List(Of Individual)
      BestFitness.Add(Pop.Individuals.First)
      IndivIndices.Remove(0)
      Do
        Dim SetFromIndices As List(Of Integer) = GetIntegerSet(IndivIndices.Count, SubGroupSize)
        Dim SubGroup As New List(Of Individual)
        For i As Integer = 0 To SetFromIndices.Count - 1
          SubGroup.Add(Pop.Individuals(IndivIndices(SetFromIndices(i))))
        Next
        Dim CurrentBest As Individual = (From Indiv As Individual In SubGroup Order By Indiv.Fitness).First
        BestFitness.Add(CurrentBest)
        IndivIndices.Remove(Pop.Individuals.ToList.IndexOf(CurrentBest))
      Loop Until BestFitness.Count >= CInt(Pop.Size / 2)
      Return BestFitness
    End Function


    ''' <summary>
    ''' With one gene a coin flip decides whether the two parents swap it. With two genes the second
    ''' gene is always exchanged. Otherwise genes with index above breakpoint1 and up to breakpoint2
    ''' are exchanged. Each child is evaluated with FitnessFunction immediately.
    ''' </summary>
    Private Function Crossover_TwoPoint(indiv1 As Individual, indiv2 As Individual, token As CancellationToken) As Individual()
      ' select a random gene as a breakpoint
      Dim indiv1genes() As Double
      ReDim indiv1genes(0 To indiv1.Genecount - 1)
      Dim indiv2genes() As Double
      ReDim indiv2genes(0 To indiv1.Genecount - 1)
      If indiv1.Genecount = 1 Then
        If quasaNia.GeneralTools.StaticRandom.NextDouble < 0.5 Then
          indiv1genes(0) = indiv1.Genes(0)
          indiv2genes(0) = indiv2.Genes(0)
        Else
          indiv1genes(0) = indiv2.Genes(0)
          indiv2genes(0) = indiv1.Genes(0)
        End If
      ElseIf indiv1.Genecount = 2 Then
        indiv1genes(0) = indiv1.Genes(0)
        indiv2genes(0) = indiv2.Genes(0)
        indiv1genes(1) = indiv2.Genes(1)
        indiv2genes(1) = indiv1.Genes(1)
      Else
        Dim breakpoint1 As Integer = quasaNia.GeneralTools.StaticRandom.Next(0, indiv1.Genecount - 1)
        Dim breakpoint2 As Integer = quasaNia.GeneralTools.StaticRandom.Next(breakpoint1 + 1, indiv1.Genecount)

        For n As Integer = 0 To indiv1.Genecount - 1
          ' swaps into individual 1
          If n > breakpoint1 AndAlso n <= breakpoint2 Then
            indiv1genes(n) = indiv2.Genes(n)
            indiv2genes(n) = indiv1.Genes(n)
          Else
            indiv1genes(n) = indiv1.Genes(n)
            indiv2genes(n) = indiv2.Genes(n)
          End If
        Next
      End If
      Dim fit0 As Double = FitnessFunction(indiv1genes, token)
      Dim fit1 As Double = FitnessFunction(indiv2genes, token)
      Dim retindiv1 As New Individual(indiv1genes, fit0)
      Dim retindiv2 As New Individual(indiv2genes, fit1)
      Return {retindiv1, retindiv2}
    End Function

    ''' <summary>
    ''' The parents must have the same gene count, since only indiv1.Genecount is used. Genes after
    ''' the breakpoint are exchanged. With 5 genes and breakpoint 1, child 1 is a0 a1 b2 b3 b4. A
    ''' breakpoint on the last index leaves both children as copies of their parents.
    ''' </summary>
    Private Function Crossover_OnePoint(indiv1 As Individual, indiv2 As Individual, token As CancellationToken) As Individual()
      ' select a random gene as a breakpoint
      Dim breakpoint As Integer = quasaNia.GeneralTools.StaticRandom.Next(0, indiv1.Genecount)

      Dim indiv1genes() As Double
      ReDim indiv1genes(0 To indiv1.Genecount - 1)
      Dim indiv2genes() As Double
      ReDim indiv2genes(0 To indiv1.Genecount - 1)

      For n As Integer = 0 To indiv1.Genecount - 1
        ' swap
        If n > breakpoint Then
          indiv1genes(n) = indiv2.Genes(n)
          indiv2genes(n) = indiv1.Genes(n)
        Else
          indiv1genes(n) = indiv1.Genes(n)
          indiv2genes(n) = indiv2.Genes(n)
        End If
      Next
      Dim fit0 As Double = FitnessFunction(indiv1genes, token)
      Dim fit1 As Double = FitnessFunction(indiv2genes, token)
      Dim retindiv1 As New Individual(indiv1genes, fit0)
      Dim retindiv2 As New Individual(indiv2genes, fit1)
      Return {retindiv1, retindiv2}
    End Function

    ''' <summary>
    ''' Each gene is exchanged independently with probability 0.5.
    ''' </summary>
    Private Function Crossover_Uniform(indiv1 As Individual, indiv2 As Individual, token As CancellationToken) As Individual()
      Dim indiv1genes() As Double
      ReDim indiv1genes(0 To indiv1.Genecount - 1)
      Dim indiv2genes() As Double
      ReDim indiv2genes(0 To indiv1.Genecount - 1)
      For n As Integer = 0 To indiv1.Genecount - 1
        If quasaNia.GeneralTools.StaticRandom.NextDouble < 0.5 Then
          indiv1genes(n) = indiv2.Genes(n)
          indiv2genes(n) = indiv1.Genes(n)
        Else
          indiv1genes(n) = indiv1.Genes(n)
          indiv2genes(n) = indiv2.Genes(n)
        End If
      Next
      Dim fit0 As Double = FitnessFunction(indiv1genes, token)
      Dim fit1 As Double = FitnessFunction(indiv2genes, token)
      Dim retindiv1 As New Individual(indiv1genes, fit0)
      Dim retindiv2 As New Individual(indiv2genes, fit1)
      Return {retindiv1, retindiv2}
    End Function

    ''' <summary>
    ''' Each gene is replaced with probability mutationRate. With 10 genes at 0.0075, about 7.3% of
    ''' individuals get any mutation (1 - 0.9925^10).
    ''' </summary>
    Private Sub Mutate(indiv As Individual, token As CancellationToken)
      ' iterate through all genes and replace each by a random gene with probability mutationRate
      Dim newgenes As New List(Of Double)
      Dim oldgenes As IReadOnlyCollection(Of Double) = indiv.Genes
      Dim didMutate As Boolean = False
      For i As Integer = 0 To indiv.Genecount - 1
        If quasaNia.GeneralTools.StaticRandom.NextDouble <= mutationRate Then
          didMutate = True
          newgenes.Add(RandomgeneFunction(i))
        Else
          newgenes.Add(oldgenes(i))
        End If
      Next

      ' Fitness is recomputed only when a gene actually changed, which saves one evaluation per
      ' unmutated individual.
      If didMutate Then
        Dim newfit As Double = FitnessFunction(newgenes, token)
        indiv.SetGenes(New ObjectModel.ReadOnlyCollection(Of Double)(newgenes), newfit)
      End If
    End Sub

  End Class

End Namespace
