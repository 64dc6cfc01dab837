' Part of the small working replacement for the solver library that the plug-in calls
' (stubs/Galapagos). It is not the real library: it holds only the members the project calls.
Namespace Galapagos.Solvers.Annealing

  ''' <summary>
  ''' Every annealing track of a run, each the genomes it solved in order, and the fittest of all.
  ''' </summary>
  Public Class GP_AnnealingHistory
    Public ReadOnly Property Tracks As New List(Of List(Of GP_Genome))

    Public ReadOnly Property FittestGenome As GP_Genome
      Get
        Dim best As GP_Genome = Nothing
        For Each track As List(Of GP_Genome) In Tracks
          For Each genome As GP_Genome In track
            If genome.HasFitness AndAlso (best Is Nothing OrElse genome.CompareTo(best) > 0) Then best = genome
          Next
        Next
        Return best
      End Get
    End Property
  End Class

End Namespace
