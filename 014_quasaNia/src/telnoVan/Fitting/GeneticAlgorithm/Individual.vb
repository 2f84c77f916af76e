' Holds one candidate solution: a fixed-length gene array plus the fitness computed for it,
' ordered so lower fitness comes first and NaN last. Create builds a random, already scored
' individual from the algorithm's callbacks. SetGenes overwrites genes and fitness in place.
' IndividualComparer applies the same ordering as CompareTo.
Imports System.Threading

Namespace telnoVan.Fitting.GeneticAlgorithm

    Public Class IndividualComparer
        Implements IComparer(Of Individual)

        ''' <summary>
        ''' Returns -1 when x sorts first: x=3, y=NaN gives -1 through the NaN2 test, x=NaN, y=3
        ''' gives 1, and two NaNs compare equal.
        ''' </summary>
        Public Function Compare(x As Individual, y As Individual) As Integer Implements IComparer(Of Individual).Compare
            Dim NaN1 = Double.IsNaN(x.Fitness)
            Dim NaN2 = Double.IsNaN(y.Fitness)

            If NaN1 AndAlso NaN2 Then
                Return 0
            ElseIf NaN2 OrElse x.Fitness < y.Fitness Then
                Return -1
            ElseIf NaN1 OrElse x.Fitness > y.Fitness Then
                Return 1
            End If

            Return 0
        End Function
    End Class

    Public Class Individual
        Implements IComparable(Of Individual)

        ReadOnly geneCountField As Integer
        ReadOnly genesField() As Double
        Private fitnessField As Double

        Public Sub New(ByVal genes As IReadOnlyCollection(Of Double), ByVal fitness As Double)
            ' Sizes the array once, so its length and geneCountField fix how many genes SetGenes
            ' accepts from then on; an empty collection gives a zero-length array.
            ReDim genesField(genes.Count - 1)
            geneCountField = genes.Count
            SetGenes(genes, fitness)
        End Sub

        Public ReadOnly Property Genecount() As Integer
            Get
                Return geneCountField
            End Get
        End Property

        Public ReadOnly Property Genes() As IReadOnlyCollection(Of Double)
            Get
                Return genesField
            End Get
        End Property

        Public ReadOnly Property Fitness() As Double
            Get
                Return fitnessField
            End Get
        End Property

        Public Sub SetGenes(ByVal newGenes As IReadOnlyCollection(Of Double), ByVal fitness As Double)
            If newGenes.Count <> geneCountField Then
                Throw New ArgumentException("Invalid number of genes")
            End If
            ' Values are copied element by element into the existing array, so later changes to
            ' the caller's collection do not reach this individual.
            For i As Integer = 0 To geneCountField - 1
                genesField(i) = newGenes(i)
            Next
            fitnessField = fitness
        End Sub

        Public Shared Function Create(ByVal Parent As Algorithm, ByVal token As CancellationToken) As Individual
            Dim genesTemp As IList(Of Double) = New List(Of Double)
            ' Draws one value per gene index from 0 to nGenes-1, then scores the whole list once,
            ' passing the token on to the fitness function.
            For i As Integer = 0 To Parent.nGenes - 1
                genesTemp.Add(Parent.RandomgeneFunction(i))
            Next
            Dim genes = New ObjectModel.ReadOnlyCollection(Of Double)(genesTemp)
            Dim fitness As Double
            fitness = Parent.FitnessFunction(genes, token)
            Return New Individual(genes, fitness)
        End Function

        Public Overrides Function ToString() As String
            Return Fitness.ToString
        End Function

        ''' <summary>
        ''' sorts by fitness in increasing order. NaN counts as biggest 
        ''' </summary>
        Public Function CompareTo(ByVal other As Individual) As Integer Implements IComparable(Of Individual).CompareTo


            Dim NaN1 = Double.IsNaN(Me.Fitness)
            Dim NaN2 = Double.IsNaN(other.Fitness)

            If NaN1 AndAlso NaN2 Then
                Return 0
            ElseIf NaN2 OrElse Me.Fitness < other.Fitness Then
                Return -1
            ElseIf NaN1 OrElse Me.Fitness > other.Fitness Then
                Return 1
            End If

            Return 0
        End Function
    End Class
End Namespace
