' Runs a minimising genetic algorithm. StartEvolution builds a random population, scores it
' through the caller's fitness delegate, then evolves it one generation at a time until
' CancellationFunction returns True. Each generation keeps the lower-fitness half as parents,
' fills the rest with crossover children, mutates every individual except the fittest, and
' rescores the whole population in parallel. When the best fitness stays unchanged for more than
' EarthquakeMinGenerations generations, an earthquake keeps the best individual and replaces the
' others with new random ones. Fitnessfunction, RandomgeneFunction, CancellationFunction and
' nGenes must be set before StartEvolution, and event handlers can read the read-only properties
' to follow progress.
Namespace telnoVan.Fitting.GeneticAlgorithmFree

Public Class Algorithm(Of T)

   ''' <summary>
   ''' One generator serves selection, crossover points and mutation; the parallel fitness step does
   ''' not use it.
   ''' </summary>
   Dim Rnd As New Random()

   Dim Population As Population(Of T)
   ''' <summary>
   ''' Set to 1 for the first random population and increased once per evolved generation.
   ''' </summary>
   Dim nG As Long ' Current generation count
   Dim times As Queue(Of Double) ' Keep track of the generation times
   ''' <summary>
   ''' Reset to 0 whenever the best fitness changes and incremented right after, so it reads 1 in
   ''' the generation of a change.
   ''' </summary>
   Dim nGNI As Long ' Generations without improvment (will cause earthquakes)
   Dim _Earthquakecount As Integer = 0


   Public CrossoverMethod As enCrossover = enCrossover.Onepoint
   ''' <summary>
   ''' Compared with &lt;= against Rnd.NextDouble for each gene; with 0.015 and 40 genes, about 0.6
   ''' genes per individual change on average.
   ''' </summary>
   Public mutationRate As Double = 0.015 ' Chanche [0, 1) of an gene being mutated, when breeding
   ''' <summary>
   ''' StartEvolution raises this to a multiple of 4, e.g. 98 becomes 100 and 101 becomes 104.
   ''' </summary>
   Public PopulationCount As Integer = 100 ' Size of the population
   ''' <summary>
   ''' Individual.Create draws this many genes; at -1 the loop there never runs and individuals get
   ''' an empty gene array.
   ''' </summary>
   Public nGenes As Integer = -1 ' Number of genes per individual == must be set!!!

   Public DoEarthquakes As Boolean = True ' If true, a "earthquake" will occur when the average improvment = 0 for some generations, causing all but the best individual to be mutated
   ''' <summary>
   ''' The counter compared with this is reset on every best-fitness change and incremented the same
   ''' generation, so with 500 the earthquake fires on the 501st generation counted from the last
   ''' change or earthquake.
   ''' </summary>
   Public EarthquakeMinGenerations As Integer = 500 ' This is the minimum number of generations to wait, before making the next earthquake

   Public Fitnessfunction As deleFitnessFunction
   Public RandomgeneFunction As deleCreateRandomGene

   ''' <summary>
   ''' Checked after each generation, and evolution continues while it returns False, so at least
   ''' one generation always runs.
   ''' </summary>
   Public CancellationFunction As deleCancellation

   ''' <summary>
   ''' Receives the running algorithm, so it can test GenerationCount, BestIndividual or the other
   ''' progress properties.
   ''' </summary>
   Public Delegate Function deleCancellation(ByVal Algorithm As Algorithm(Of T)) As Boolean

   ' Events:
   Public Event EarthquakeHappened(ByVal Sender As Object, ByVal e As EventArgs)
   Public Event BestIndividualChanged(ByVal Sender As Object, ByVal e As EventArgs)
   Public Event PopulationEvolved(ByVal Sender As Object, ByVal e As EventArgs)
   Public Event AlgorithmStopped(ByVal Sender As Object, ByVal e As EventArgs)

   ''' <summary>
   ''' Blocks the calling thread for the whole run, and every event is raised from this thread
   ''' inside the loop.
   ''' </summary>
   Public Sub StartEvolution()

      ' Half the population becomes parents, and evolvePopulation pairs them without replacement,
      ' so the size must be a multiple of 4: at 102 there would be 51 parents, and the last
      ' pairing would draw from an empty index list.
      If PopulationCount Mod 2 <> 0 Then PopulationCount += 1 ' Force even number

      ' This loop helps to recreate a population, in the case that it happens to result in infinite Mean, which will cause problems in the GA
      ' (prevents problems that could arise from having pretty much no fitness testing success from the first generation)
      If (PopulationCount / 2) Mod 2 <> 0 Then PopulationCount += 2
      ' Up to 10 attempts; an attempt is accepted once at least one individual has a finite,
      ' non-NaN fitness.
      Dim nn As Integer = 0
      Do While True
         Population = New Population(Of T)(Me, PopulationCount)
         Population.UpdateFitness(Me)
         nn += 1
         If nn >= 10 Or (From d In Population.Individuals Where Not Double.IsInfinity(d.Fitness) AndAlso Not Double.IsNaN(d.Fitness)).Count > 0 Then
            Exit Do
         End If
      Loop
      ' Reached only when none of the 10 attempts produced a finite fitness; listeners get
      ' AlgorithmStopped before the exception propagates.
      If nn >= 10 AndAlso (From d In Population.Individuals Where Not Double.IsInfinity(d.Fitness) AndAlso Not Double.IsNaN(d.Fitness)).Count = 0 Then
         ' Something is probably wrong with the fitness function
         RaiseEvent AlgorithmStopped(Me, New EventArgs())
         Throw New Exception("A valid population could not be created after 10 tries.")
      End If
      times = New Queue(Of Double)
      _Earthquakecount = 0
      nG = 1

      ' Breed the populations (generations) until a solution is found
      Dim oldbestfit As Double = Double.PositiveInfinity
      ' oldbestfit starts at +Infinity and the first population has a finite best, so the first
      ' generation always raises BestIndividualChanged.
      nGNI = 0
      Dim nGsinceEarthquake As Long = 0
      Do
         Dim sw As New Stopwatch
         sw.Start()

         ' Calculate average & (local) best fitness
         Dim AvgFit As Double = AverageFitness
         ' Lowest non-NaN fitness in the current population, since lower is better throughout.
         Dim LocalbestFitness As Double = BestIndividual.Fitness

         ' Exact Double comparison: any change, however small, resets both stall counters.
         If LocalbestFitness <> oldbestfit Then
            RaiseEvent BestIndividualChanged(Me, New EventArgs())
            oldbestfit = LocalbestFitness
            nGNI = 0
            nGsinceEarthquake = 0
         End If

         nGNI += 1
         nGsinceEarthquake += 1

         If DoEarthquakes AndAlso nGsinceEarthquake > EarthquakeMinGenerations Then
            ' Ok, when the best fitness have not changed for the last EarthquakeMinGenerations generations, an earthquake will occur
            Population.Earthquake(Me)
            Population.UpdateFitness(Me)
            nGsinceEarthquake = 0
            _Earthquakecount += 1
            RaiseEvent EarthquakeHappened(Me, New EventArgs())
         End If

         ' Evolve to the next generation
         Population = evolvePopulation(Population)
         ' Rescores everyone, including carried-over parents whose genes mutation may have changed
         ' in place.
         Population.UpdateFitness(Me)
         nG += 1
         sw.Stop()
         ' Ticks divided by Stopwatch.Frequency gives seconds, and times 1000 gives milliseconds;
         ' the figure covers any earthquake, breeding and scoring of this generation.
         times.Enqueue((sw.ElapsedTicks / Stopwatch.Frequency) * 1000)
         ' Keeps a sliding window of the last 100 generation times for AverageGenerationTime.
         If times.Count > 100 Then times.Dequeue()

         ' Raise event to anounce the evolved population
         RaiseEvent PopulationEvolved(Me, New EventArgs())

      Loop While Not CancellationFunction(Me) ' Stop loop => stop evolution

      ' Raise event to anounce that we stopped evolving
      RaiseEvent AlgorithmStopped(Me, New EventArgs())

   End Sub


   ''' <summary>
   ''' Reads Population, so it works only after StartEvolution has created one; it is Nothing when
   ''' every fitness is NaN.
   ''' </summary>
   Public ReadOnly Property BestIndividual() As Individual(Of T)
      Get
         Return Population.GetFittest
      End Get
   End Property

   Public ReadOnly Property AverageFitness() As Double
      Get
         Return Population.GetAverageFitness
      End Get
   End Property

   Public ReadOnly Property GenerationCount() As Long
      Get
         Return nG
      End Get
   End Property
   Public ReadOnly Property GenerationCountNonImproved() As Long
      Get
         Return nGNI
      End Get
   End Property

   ''' <summary>
   ''' Mean in milliseconds over at most the last 100 generations, and 0 before the first one
   ''' finishes.
   ''' </summary>
   Public ReadOnly Property AverageGenerationTime() As Double
      Get
         If times Is Nothing OrElse times.Count = 0 Then Return 0
         Return times.Average
      End Get
   End Property
   Public ReadOnly Property EarthquakeCount() As Integer
      Get
         Return _Earthquakecount
      End Get
   End Property

#Region "Algorithms"

   ''' <summary>
   ''' Keeps the floor(n/2) best as parents and adds two crossover children per random pair, e.g.
   ''' 100 gives 50 parents, 25 pairs and 50 children.
   ''' </summary>
   Public Function evolvePopulation(ByVal pop As Population(Of T)) As Population(Of T)
      Dim ii As Integer
      Dim newPopulation As New Population(Of T)

      ' Select parents
      Dim Selectparents As List(Of Individual(Of T)) = SelectParents_BestHalf(pop)
      newPopulation.Individuals.AddRange(Selectparents)

      ' Crossover parents
      Dim indices As New List(Of Integer)
      For ii = 0 To Selectparents.Count - 1
         indices.Add(ii)
      Next
      ' Each pass removes two indices, so with an even parent count the list empties exactly when
      ' the new population reaches pop.Size.
      Do
         Dim ind1 As Integer = indices(Rnd.Next(0, indices.Count))
         indices.Remove(ind1)
         Dim ind2 As Integer = indices(Rnd.Next(0, indices.Count))
         indices.Remove(ind2)

         newPopulation.Individuals.AddRange(Crossover(Selectparents(ind1), Selectparents(ind2)))
      Loop While newPopulation.Individuals.Count < pop.Size

      ' Mutate non-elite
      For ii = 1 To newPopulation.Individuals.Count - 1
         Mutate(newPopulation.Individuals(ii))
      Next

      Return newPopulation
   End Function

   ''' <summary>
   ''' Every value other than Onepoint or Twopoint, including Uniform, uses uniform crossover.
   ''' </summary>
   Private Function Crossover(ByVal Parent1 As Individual(Of T), ByVal Parent2 As Individual(Of T)) As Individual(Of T)()

      Select Case CrossoverMethod
         Case enCrossover.Onepoint
            Return Crossover_OnePoint(Parent1, Parent2)
         Case enCrossover.Twopoint
            Return Crossover_TwoPoint(Parent1, Parent2)
         Case Else
            Return Crossover_Uniform(Parent1, Parent2)
      End Select

   End Function

   ''' <summary>
   ''' Sort uses Individual.CompareTo, so the population is reordered in place by ascending fitness
   ''' with NaN last; 7 individuals give the 3 lowest.
   ''' </summary>
   Private Function SelectParents_BestHalf(ByVal Pop As Population(Of T)) As List(Of Individual(Of T))

      Pop.Individuals.Sort()

      Dim newl As New List(Of Individual(Of T))
      For ii As Integer = 0 To Math.Floor(Pop.Individuals.Count / 2) - 1
         newl.Add(Pop.Individuals(ii))
      Next

      Return newl
   End Function
   ''' <summary>
   ''' Returns the numbers 0 to Amount - 1 in random order by drawing without replacement, e.g.
   ''' Amount 3 could give 2, 0, 1.
   ''' </summary>
   Private Function GetIntegerSet(ByVal Size As Integer, ByVal Amount As Integer) As List(Of Integer)
      Dim FullList As New List(Of Integer)
      For ii As Integer = 0 To Amount - 1
         FullList.Add(ii)
      Next

      Dim Subset As New List(Of Integer)
      For ii As Integer = 1 To Amount
         Dim Ind As Integer = FullList(Rnd.Next(0, FullList.Count))
         Subset.Add(Ind)
         FullList.Remove(Ind)
      Next

      Return Subset
   End Function

   Private Function SelectParents_Tournament(ByVal Pop As Population(Of T)) As List(Of Individual(Of T))

      ' e.g. a size of 100 gives CInt(8.33) = 8 and a size of 24 gives the minimum 3.
      Dim K As Integer = Math.Max(CInt(Pop.Size / 12), 3)

      Dim indicies As New List(Of Integer)
      For ii As Integer = 0 To Pop.Size - 1
         indicies.Add(ii)
      Next

      Dim SelectionPool As New List(Of Individual(Of T))
      SelectionPool.Add(Pop.GetFittest)
      indicies.Remove(Pop.Individuals.IndexOf(Pop.GetFittest))

      Do
         Dim selectionarray As List(Of Integer) = GetIntegerSet(indicies.Count, K)
         Dim selectionLocalArray As New List(Of Individual(Of T))
         For ii As Integer = 0 To selectionarray.Count - 1
            selectionLocalArray.Add(Pop.Individuals(indicies(selectionarray(ii))))
         Next

         ' Lowest fitness wins each tournament, and the winner leaves the candidate list so it is
         ' not picked again.
         Dim nextWinner As Individual(Of T) = (From x In selectionLocalArray Order By x.Fitness).First
         SelectionPool.Add(nextWinner)
         indicies.Remove(Pop.Individuals.IndexOf(nextWinner))

      Loop While SelectionPool.Count < CInt(Pop.Size / 2)

      Return SelectionPool
   End Function

   ''' <summary>
   ''' Genes after randomPoint1, up to and including randomPoint2, are swapped; with 6 genes and
   ''' points 1 and 3, positions 2 and 3 swap. If randomPoint1 is the last index, Rnd.Next gets
   ''' equal bounds and returns Genes.Count, so the children copy their parents.
   ''' </summary>
   Private Function Crossover_TwoPoint(ByVal indiv1 As Individual(Of T), ByVal indiv2 As Individual(Of T)) As Individual(Of T)()

      Dim randomPoint1 As Integer = Rnd.Next(0, indiv1.Genes.Count)
      Dim randomPoint2 As Integer = Rnd.Next(Math.Min(randomPoint1 + 1, indiv1.Genes.Count), indiv1.Genes.Count)

      Dim newGenes1(indiv1.Genes.Count - 1) As T
      Dim newGenes2(indiv1.Genes.Count - 1) As T
      For ii As Integer = 0 To indiv1.Genes.Count - 1
         If ii > randomPoint1 AndAlso ii <= randomPoint2 Then
            newGenes1(ii) = indiv2.Genes(ii)
            newGenes2(ii) = indiv1.Genes(ii)
         Else
            newGenes1(ii) = indiv1.Genes(ii)
            newGenes2(ii) = indiv2.Genes(ii)
         End If
      Next

      Dim newIndiv1 As New Individual(Of T)(newGenes1)
      Dim newIndiv2 As New Individual(Of T)(newGenes2)

      Return {newIndiv1, newIndiv2}

   End Function

   ''' <summary>
   ''' Positions after randomPoint come from the other parent; with 4 genes and point 1, child 1
   ''' takes the first two genes of indiv1 and the last two of indiv2, and a point at the last index
   ''' gives exact copies.
   ''' </summary>
   Private Function Crossover_OnePoint(ByVal indiv1 As Individual(Of T), ByVal indiv2 As Individual(Of T)) As Individual(Of T)()

      Dim randomPoint As Integer = Rnd.Next(0, indiv1.Genes.Count)

      Dim newGenes1(indiv1.Genes.Count - 1) As T
      Dim newGenes2(indiv1.Genes.Count - 1) As T
      For ii As Integer = 0 To indiv1.Genes.Count - 1
         If ii > randomPoint Then
            newGenes1(ii) = indiv2.Genes(ii)
            newGenes2(ii) = indiv1.Genes(ii)
         Else
            newGenes1(ii) = indiv1.Genes(ii)
            newGenes2(ii) = indiv2.Genes(ii)
         End If
      Next

      Dim newIndiv1 As New Individual(Of T)(newGenes1)
      Dim newIndiv2 As New Individual(Of T)(newGenes2)

      Return {newIndiv1, newIndiv2}

   End Function

   ''' <summary>
   ''' Each position swaps with probability 0.5, so the children stay complementary: at every
   ''' position one child holds indiv1's gene and the other holds indiv2's.
   ''' </summary>
   Private Function Crossover_Uniform(ByVal indiv1 As Individual(Of T), ByVal indiv2 As Individual(Of T)) As Individual(Of T)()

      Dim newGenes1(indiv1.Genes.Count - 1) As T
      Dim newGenes2(indiv1.Genes.Count - 1) As T
      For ii As Integer = 0 To indiv1.Genes.Count - 1
         If Rnd.NextDouble < 0.5 Then
            newGenes1(ii) = indiv2.Genes(ii)
            newGenes2(ii) = indiv1.Genes(ii)
         Else
            newGenes1(ii) = indiv1.Genes(ii)
            newGenes2(ii) = indiv2.Genes(ii)
         End If
      Next
      Dim newIndiv1 As New Individual(Of T)(newGenes1)
      Dim newIndiv2 As New Individual(Of T)(newGenes2)

      Return {newIndiv1, newIndiv2}
   End Function

   ''' <summary>
   ''' Changes indiv.Genes in place and leaves Fitness stale until the next UpdateFitness.
   ''' </summary>
   Private Sub Mutate(ByVal indiv As Individual(Of T))

      ' Loop through all our bits
      For ii As Integer = 0 To indiv.Genes.Count - 1

         ' Does this gene need to be mutate? (Mutaterate chanche)
         If Rnd.NextDouble <= mutationRate Then
            ' The gene's index is passed, so RandomgeneFunction can return values specific to that
            ' position.
            indiv.Genes(ii) = RandomgeneFunction(ii)
         End If
      Next

   End Sub

#End Region


   Public Enum enCrossover As Integer
      Onepoint = 1
      Twopoint = 2
      Uniform = 3
   End Enum


   ''' <summary>
   ''' Lower results rank better; NaN sorts last and is skipped by GetFittest, and infinities are
   ''' left out of the average.
   ''' </summary>
   Public Delegate Function deleFitnessFunction(ByVal Indiv As Individual(Of T)) As Double
   Public Delegate Function deleCreateRandomGene(ByVal Index As Integer) As T

End Class

End Namespace
