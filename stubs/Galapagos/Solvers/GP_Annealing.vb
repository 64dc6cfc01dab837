' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Namespace Galapagos.Solvers.Annealing

  ''' <summary>
  ''' Simulated annealing, one cooling track per Anneal call.
  ''' </summary>
  Public Class GP_Solver
    ''' <summary>
    ''' Moves tried at each temperature, and the most temperature steps a track takes.
    ''' </summary>
    Private Const MovesPerStep As Integer = 10
    Private Const MaxSteps As Integer = 1000
    Private m_temperature As Double
    Private m_geneCount As Integer = -1

    Public Property Settings As GP_SolverSettings
    Public Property FitnessDelegate As GP_FitnessDelegate
    Public Property AbortDelegate As GP_AbortDelegate
    Public ReadOnly Property History As New GP_AnnealingHistory
    Public Event GenomeSolved(sender As Object, e As GP_GenomeSolvedEventArgs)

    ''' <summary>
    ''' The temperature of the running track, in % like SA_InitialEnergy.
    ''' </summary>
    Public ReadOnly Property CurrentTemperature As Double
      Get
        Return m_temperature
      End Get
    End Property

    ''' <summary>
    ''' Runs one track from start, or from a random genome when it is Nothing. Answers Continue
    ''' once cooled below 0.1 %, Abort when abort answers True, else the ending instruction.
    ''' </summary>
    Public Async Function Anneal(start As GP_Genome) As Task(Of GP_SolverInstruction)
      If start IsNot Nothing Then m_geneCount = start.Count
      If m_geneCount < 0 Then Throw New InvalidOperationException("The first track needs a start genome.")
      Dim current As New GP_Genome
      For i As Integer = 0 To m_geneCount - 1
        current.Add(New GP_Gene(If(start Is Nothing, Rng.NextDouble(), start(i).NormalisedValue)))
      Next
      Dim track As New List(Of GP_Genome)
      History.Tracks.Add(track)
      m_temperature = Settings.SA_InitialEnergy

      Dim candidate As GP_Genome = current
      Dim lossSum As Double = 0
      Dim losses As Integer = 0
      For [step] As Integer = 1 To MaxSteps
        For move As Integer = 1 To MovesPerStep
          If AbortDelegate IsNot Nothing AndAlso AbortDelegate.Invoke() Then Return GP_SolverInstruction.Abort
          Settings.Evaluate(candidate, FitnessDelegate)
          track.Add(candidate)
          RaiseEvent GenomeSolved(Me, New GP_GenomeSolvedEventArgs(Me, candidate))
          Dim reached As GP_SolverInstruction = Settings.Reached(candidate)
          If reached <> GP_SolverInstruction.Continue Then Return reached

          ' Better moves are taken; worse ones with a chance that falls with the temperature,
          ' measured against the mean loss of the worse moves seen on this track.
          Dim loss As Double = current.MappedFitness - candidate.MappedFitness
          If Not current.HasFitness OrElse loss <= 0 Then
            current = candidate
          ElseIf Not Double.IsInfinity(loss) AndAlso Not Double.IsNaN(loss) Then
            lossSum += loss
            losses += 1
            If Rng.NextDouble() < Math.Exp(-loss * losses * 100 / (lossSum * m_temperature)) Then current = candidate
          End If
          Await Pause()
          candidate = Drift(current)
        Next
        m_temperature *= Settings.SA_EnergyDecay
        If m_temperature < 0.1 Then Exit For
      Next
      Return GP_SolverInstruction.Continue
    End Function

    ''' <summary>
    ''' A copy of the genome with SA_DriftRate % of its genes (at least one) moved by up to the
    ''' temperature's share of their range.
    ''' </summary>
    Private Function Drift(genome As GP_Genome) As GP_Genome
      Dim moved As New GP_Genome(genome)
      Dim count As Integer = Math.Max(1, CInt(moved.Count * Settings.SA_DriftRate / 100.0))
      For Each i As Integer In Enumerable.Range(0, moved.Count).OrderBy(Function(x) Rng.Next()).Take(count)
        moved(i).NormalisedValue += (2 * Rng.NextDouble() - 1) * m_temperature / 100.0
      Next
      Return moved
    End Function
  End Class

End Namespace
