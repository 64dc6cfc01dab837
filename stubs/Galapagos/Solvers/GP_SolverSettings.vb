' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports System.Globalization

Namespace Galapagos.Solvers

  Public Enum GP_SolverType
    GeneticAlgorithm_Smooth
    SimulatedAnnealing
  End Enum

  ''' <summary>
  ''' What a solver step answers. Continue and Abort aside, every value ends the run.
  ''' </summary>
  Public Enum GP_SolverInstruction
    [Continue]
    Abort
    TargetReached
    ThresholdReached
    Stagnant
  End Enum

  ''' <summary>
  ''' Mate-picking rules of the evolutionary solver: Similarity follows GA_InbreedingFactor,
  ''' Random ignores how alike the mates are.
  ''' </summary>
  Public Enum GP_CouplingType
    Similarity
    Random
  End Enum

  Public Class GP_SolverSettings
    Public Property Solver As GP_SolverType = GP_SolverType.GeneticAlgorithm_Smooth
    ''' <summary>
    ''' +Infinity maximizes, -Infinity minimizes, any other value is a target fitness.
    ''' </summary>
    Public Property Target As Double = Double.PositiveInfinity
    ''' <summary>
    ''' Fitness that ends a maximizing or minimizing run; NaN for none.
    ''' </summary>
    Public Property Threshold As Double = Double.NaN
    Public Property UseRuntimeLimit As Boolean = False
    Public Property RuntimeLimit As TimeSpan = TimeSpan.FromHours(24)
    Public Property GA_FruitlessLimit As Integer = 50
    Public Property GA_InitialBoost As Integer = 2
    Public Property GA_InitialSize As Integer = 50
    Public Property GA_MaintainPercentage As Integer = 5
    Public Property GA_InbreedingFactor As Integer = 75
    Public Property GA_MinimumSize As Integer = 20
    Public ReadOnly Property GA_Coupling As New List(Of GP_CouplingType)
    Public Property SA_DriftRate As Double = 20
    Public Property SA_InitialEnergy As Double = 100
    Public Property SA_EnergyDecay As Double = 0.95

    Public Sub New()
      GA_Coupling.Add(GP_CouplingType.Similarity)
    End Sub
    Public Sub New(other As GP_SolverSettings)
      Deserialize(other.Serialize())
    End Sub

    ''' <summary>
    ''' A new instance at each call, holding the values the settings panel starts with.
    ''' </summary>
    Public Shared ReadOnly Property [Default] As GP_SolverSettings
      Get
        Return New GP_SolverSettings()
      End Get
    End Property

    Public ReadOnly Property InfiniteTarget As Boolean
      Get
        Return Double.IsInfinity(Target) OrElse Target = Double.MinValue OrElse Target = Double.MaxValue
      End Get
    End Property

    ''' <summary>
    ''' Larger is better: the fitness when maximizing, its negative when minimizing, minus its
    ''' distance to a numeric target. NaN stays NaN.
    ''' </summary>
    Public Function MapFitness(fitness As Double) As Double
      If Not InfiniteTarget Then Return -Math.Abs(fitness - Target)
      Return If(Target > 0, fitness, -fitness)
    End Function

    ''' <summary>
    ''' Asks the delegate for the genome's fitness and stores it with its mapped value.
    ''' </summary>
    Friend Sub Evaluate(genome As GP_Genome, fitness As GP_FitnessDelegate)
      genome.Fitness = fitness(genome)
      genome.MappedFitness = MapFitness(genome.Fitness)
    End Sub

    ''' <summary>
    ''' The ending instruction when the genome reaches the target or threshold, else Continue.
    ''' </summary>
    Friend Function Reached(genome As GP_Genome) As GP_SolverInstruction
      If genome Is Nothing OrElse Not genome.HasFitness Then Return GP_SolverInstruction.Continue
      If Not InfiniteTarget Then
        If Math.Abs(genome.Fitness - Target) <= 0.000001 * Math.Max(1.0, Math.Abs(Target)) Then Return GP_SolverInstruction.TargetReached
      ElseIf genome.MappedFitness >= MapFitness(Threshold) Then
        Return GP_SolverInstruction.ThresholdReached
      End If
      Return GP_SolverInstruction.Continue
    End Function

    Public Function Serialize() As String
      Return String.Join(vbLf, {
        "Solver=" & Solver.ToString(),
        "Target=" & Invariant(Target),
        "Threshold=" & Invariant(Threshold),
        "UseRuntimeLimit=" & UseRuntimeLimit.ToString(),
        "RuntimeLimit=" & RuntimeLimit.Ticks.ToString(CultureInfo.InvariantCulture),
        "GA_FruitlessLimit=" & Invariant(GA_FruitlessLimit),
        "GA_InitialBoost=" & Invariant(GA_InitialBoost),
        "GA_InitialSize=" & Invariant(GA_InitialSize),
        "GA_MaintainPercentage=" & Invariant(GA_MaintainPercentage),
        "GA_InbreedingFactor=" & Invariant(GA_InbreedingFactor),
        "GA_MinimumSize=" & Invariant(GA_MinimumSize),
        "GA_Coupling=" & String.Join(",", GA_Coupling),
        "SA_DriftRate=" & Invariant(SA_DriftRate),
        "SA_InitialEnergy=" & Invariant(SA_InitialEnergy),
        "SA_EnergyDecay=" & Invariant(SA_EnergyDecay)})
    End Function

    ''' <summary>
    ''' Reads the lines Serialize writes; values absent from the text stay as they are.
    ''' </summary>
    Public Sub Deserialize(text As String)
      For Each line As String In text.Split({ChrW(10), ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
        Dim i As Integer = line.IndexOf("="c)
        If i < 0 Then Continue For
        Dim v As String = line.Substring(i + 1)
        Select Case line.Substring(0, i)
          Case "Solver" : Solver = [Enum].Parse(GetType(GP_SolverType), v)
          Case "Target" : Target = Number(v)
          Case "Threshold" : Threshold = Number(v)
          Case "UseRuntimeLimit" : UseRuntimeLimit = Boolean.Parse(v)
          Case "RuntimeLimit" : RuntimeLimit = New TimeSpan(Long.Parse(v, CultureInfo.InvariantCulture))
          Case "GA_FruitlessLimit" : GA_FruitlessLimit = Number(v)
          Case "GA_InitialBoost" : GA_InitialBoost = Number(v)
          Case "GA_InitialSize" : GA_InitialSize = Number(v)
          Case "GA_MaintainPercentage" : GA_MaintainPercentage = Number(v)
          Case "GA_InbreedingFactor" : GA_InbreedingFactor = Number(v)
          Case "GA_MinimumSize" : GA_MinimumSize = Number(v)
          Case "GA_Coupling"
            GA_Coupling.Clear()
            For Each name As String In v.Split({","c}, StringSplitOptions.RemoveEmptyEntries)
              GA_Coupling.Add([Enum].Parse(GetType(GP_CouplingType), name))
            Next
          Case "SA_DriftRate" : SA_DriftRate = Number(v)
          Case "SA_InitialEnergy" : SA_InitialEnergy = Number(v)
          Case "SA_EnergyDecay" : SA_EnergyDecay = Number(v)
        End Select
      Next
    End Sub

    Private Shared Function Invariant(value As Double) As String
      Return value.ToString("R", CultureInfo.InvariantCulture)
    End Function
    Private Shared Function Number(s As String) As Double
      Return Double.Parse(s, CultureInfo.InvariantCulture)
    End Function
  End Class

  ''' <summary>
  ''' The solvers' random numbers and their pause between genomes.
  ''' </summary>
  Friend Module GP_Util
    Friend ReadOnly Rng As New Random()
    Private m_lastRest As Date = Date.MinValue

    ''' <summary>
    ''' Yields to the window between genomes. A plain Yield alone would starve Mono's input and
    ''' painting, so every 30 ms the pause waits a millisecond instead.
    ''' </summary>
    Friend Async Function Pause() As Task
      If (Date.Now - m_lastRest).TotalMilliseconds < 30 Then
        Await Task.Yield()
      Else
        Await Task.Delay(1)
        m_lastRest = Date.Now
      End If
    End Function
  End Module

End Namespace
