' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Namespace Galapagos.Solvers.Evolution

  ''' <summary>
  ''' The generations of a species, oldest first.
  ''' </summary>
  Public Class GP_PopulationList
    Inherits List(Of GP_Population)

    Public ReadOnly Property MostRecent As GP_Population
      Get
        Return If(Count = 0, Nothing, Me(Count - 1))
      End Get
    End Property
  End Class

  Public Class GP_Species
    Public ReadOnly Property Populations As New GP_PopulationList

    ''' <summary>
    ''' Adds a first generation: adam itself and count - 1 genomes moved from adam towards random
    ''' points, by deviation of the way (1.0 spreads them over the whole range).
    ''' </summary>
    Public Sub CreateFounderPopulation(adam As GP_Genome, count As Integer, deviation As Double)
      Dim founders As New GP_Population
      For i As Integer = 0 To Math.Max(count, 2) - 1
        Dim genome As New GP_Genome
        For Each gene As GP_Gene In adam
          Dim v As Double = gene.NormalisedValue
          genome.Add(New GP_Gene(If(i = 0, v, v + deviation * (Rng.NextDouble() - v))))
        Next
        founders.Add(genome)
      Next
      Populations.Add(founders)
    End Sub

    ''' <summary>
    ''' The fittest genome of all generations, Nothing when none has a fitness.
    ''' </summary>
    Public ReadOnly Property FittestGenome As GP_Genome
      Get
        Dim best As GP_Genome = Nothing
        For Each population As GP_Population In Populations
          Dim fittest As GP_Genome = population.Fittest
          If fittest IsNot Nothing AndAlso fittest.CompareTo(best) > 0 Then best = fittest
        Next
        Return best
      End Get
    End Property

    ''' <summary>
    ''' A text record of the run: each generation's best fitness and the fittest genome.
    ''' </summary>
    Public Function CreateDescription() As String
      Dim lines As New List(Of String) From {"Evolutionary Solver: " & Populations.Count & " generations"}
      For i As Integer = 0 To Populations.Count - 1
        Dim fittest As GP_Genome = Populations(i).Fittest
        lines.Add(String.Format("Generation {0}: {1} genomes, best fitness {2}", i, Populations(i).Count,
                                If(fittest Is Nothing, "none", fittest.Fitness.ToString())))
      Next
      Dim best As GP_Genome = FittestGenome
      If best IsNot Nothing Then
        lines.Add("Fittest genome: fitness " & best.Fitness.ToString())
        lines.Add("Genes (0..1): " & String.Join(", ", best.Select(Function(g) g.NormalisedValue.ToString("0.######"))))
      End If
      Return String.Join(vbCrLf, lines)
    End Function
  End Class

  ''' <summary>
  ''' The genomes of one generation.
  ''' </summary>
  Public Class GP_Population
    Inherits List(Of GP_Genome)

    Public Event GenomeSolved(sender As Object, e As GP_GenomeSolvedEventArgs)

    ''' <summary>
    ''' Evaluates every genome that has no fitness yet, pausing for the window between genomes;
    ''' stops when abort answers True.
    ''' </summary>
    Public Async Function ComputeFitness(fitness As GP_FitnessDelegate, abort As GP_AbortDelegate, settings As GP_SolverSettings) As Task
      For Each genome As GP_Genome In Me
        If genome.HasFitness Then Continue For
        If abort IsNot Nothing AndAlso abort() Then Return
        settings.Evaluate(genome, fitness)
        RaiseEvent GenomeSolved(Me, New GP_GenomeSolvedEventArgs(Nothing, genome))
        Await Pause()
      Next
    End Function

    Public ReadOnly Property FitnessStatistics As IGP_FitnessStatistics
      Get
        Return New GP_FitnessStatistics(Me)
      End Get
    End Property

    Friend ReadOnly Property Fittest As GP_Genome
      Get
        Dim best As GP_Genome = Nothing
        For Each genome As GP_Genome In Me
          If genome.HasFitness AndAlso genome.CompareTo(best) > 0 Then best = genome
        Next
        Return best
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Lowest, mean and highest raw fitness of a population's genomes that have one; NaN if none.
  ''' </summary>
  Friend Class GP_FitnessStatistics
    Implements IGP_FitnessStatistics
    Private ReadOnly m_population As GP_Population

    Public Sub New(population As GP_Population)
      m_population = population
    End Sub

    Private ReadOnly Property Values As Double()
      Get
        Return (From g In m_population Where g.HasFitness Select g.Fitness).ToArray()
      End Get
    End Property

    Public ReadOnly Property Population As List(Of GP_Genome) Implements IGP_FitnessStatistics.Population
      Get
        Return m_population
      End Get
    End Property
    Public ReadOnly Property Lowest As Double Implements IGP_FitnessStatistics.Lowest
      Get
        Return If(Values.Length = 0, Double.NaN, Values.Min())
      End Get
    End Property
    Public ReadOnly Property Mean As Double Implements IGP_FitnessStatistics.Mean
      Get
        Return If(Values.Length = 0, Double.NaN, Values.Average())
      End Get
    End Property
    Public ReadOnly Property Highest As Double Implements IGP_FitnessStatistics.Highest
      Get
        Return If(Values.Length = 0, Double.NaN, Values.Max())
      End Get
    End Property
  End Class

  ''' <summary>
  ''' Breeds the next generation of a species.
  ''' </summary>
  Public Class GP_Solver
    Private m_stagnant As Integer

    Public Property Species As GP_Species
    Public Property Settings As GP_SolverSettings
    Public Property FitnessDelegate As GP_FitnessDelegate
    Public Property AbortDelegate As GP_AbortDelegate
    Public Event GenomeSolved(sender As Object, e As GP_GenomeSolvedEventArgs)

    ''' <summary>
    ''' Makes and evaluates the next generation: the best GA_MaintainPercentage % kept, the rest
    ''' children of parents picked by fitness and coupled by GA_Coupling, blended and mutated
    ''' (more so by extraMutation).
    ''' </summary>
    Public Async Function Evolve(extraMutation As Double) As Task(Of GP_SolverInstruction)
      Dim parents As List(Of GP_Genome) = Species.Populations.MostRecent.Where(Function(g) g.HasFitness).ToList()
      If parents.Count = 0 Then parents = Species.Populations.MostRecent.ToList()
      parents.Sort()
      parents.Reverse()
      Dim best As GP_Genome = Species.FittestGenome
      Dim size As Integer = Math.Max(2, Settings.GA_InitialSize)

      Dim generation As New GP_Population
      For i As Integer = 0 To Math.Min(parents.Count, CInt(size * Settings.GA_MaintainPercentage / 100.0)) - 1
        If parents(i).HasFitness Then generation.Add(New GP_Genome(parents(i)))
      Next
      Do While generation.Count < size
        Dim mother As GP_Genome = Pick(parents)
        Dim father As GP_Genome = Mate(mother, parents)
        Dim child As New GP_Genome
        For i As Integer = 0 To mother.Count - 1
          Dim v As Double = mother(i).NormalisedValue
          v += Rng.NextDouble() * (father(i).NormalisedValue - v)
          If Rng.NextDouble() < 1.0 / mother.Count + extraMutation Then
            v += (2 * Rng.NextDouble() - 1) * Math.Pow(10, -3 * Rng.NextDouble()) * (0.2 + extraMutation)
          End If
          child.Add(New GP_Gene(v))
        Next
        generation.Add(child)
      Loop
      Species.Populations.Add(generation)

      AddHandler generation.GenomeSolved, AddressOf OnGenomeSolved
      Await generation.ComputeFitness(FitnessDelegate, AbortDelegate, Settings)
      RemoveHandler generation.GenomeSolved, AddressOf OnGenomeSolved
      If AbortDelegate IsNot Nothing AndAlso AbortDelegate.Invoke() Then Return GP_SolverInstruction.Abort

      Dim fittest As GP_Genome = generation.Fittest
      Dim reached As GP_SolverInstruction = Settings.Reached(fittest)
      If reached <> GP_SolverInstruction.Continue Then Return reached
      m_stagnant = If(fittest IsNot Nothing AndAlso fittest.CompareTo(best) > 0, 0, m_stagnant + 1)
      Return If(m_stagnant >= Settings.GA_FruitlessLimit, GP_SolverInstruction.Stagnant, GP_SolverInstruction.Continue)
    End Function

    Private Sub OnGenomeSolved(sender As Object, e As GP_GenomeSolvedEventArgs)
      RaiseEvent GenomeSolved(Me, New GP_GenomeSolvedEventArgs(Me, e.Genome))
    End Sub

    ''' <summary>
    ''' A genome of the list (fittest first), picked with a chance that falls linearly with rank.
    ''' </summary>
    Private Shared Function Pick(parents As List(Of GP_Genome)) As GP_Genome
      Return parents(Math.Min(parents.Count - 1, CInt(Math.Floor(parents.Count * (1 - Math.Sqrt(Rng.NextDouble()))))))
    End Function

    ''' <summary>
    ''' A mate for the mother by one of the coupling rules. Similarity orders a few candidates by
    ''' distance: GA_InbreedingFactor 100 takes the nearest, 0 the middle one, -100 the farthest.
    ''' </summary>
    Private Function Mate(mother As GP_Genome, parents As List(Of GP_Genome)) As GP_Genome
      Dim rules As List(Of GP_CouplingType) = Settings.GA_Coupling
      If rules.Count > 0 AndAlso rules(Rng.Next(rules.Count)) = GP_CouplingType.Random Then Return Pick(parents)
      Dim candidates As New List(Of GP_Genome)
      For i As Integer = 1 To Math.Min(10, parents.Count)
        Dim genome As GP_Genome = Pick(parents)
        If genome IsNot mother Then candidates.Add(genome)
      Next
      If candidates.Count = 0 Then Return mother
      candidates = candidates.OrderBy(Function(g) Enumerable.Range(0, g.Count).Sum(Function(i) (g(i).NormalisedValue - mother(i).NormalisedValue) ^ 2)).ToList()
      Dim place As Double = Math.Min(Math.Max((100 - Settings.GA_InbreedingFactor) / 200.0, 0.0), 1.0)
      Return candidates(CInt(Math.Round(place * (candidates.Count - 1))))
    End Function
  End Class

End Namespace
