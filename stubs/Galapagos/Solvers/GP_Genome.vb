' Part of the small working replacement for the solver library that the plug-in calls
' (stubs/Galapagos). It is not the real library: it holds only the members the project calls.
Namespace Galapagos.Solvers

  ''' <summary>
  ''' Answers the fitness of a genome, or Double.NaN when there is none.
  ''' </summary>
  Public Delegate Function GP_FitnessDelegate(genome As GP_Genome) As Double
  ''' <summary>
  ''' Answers True when the run must stop.
  ''' </summary>
  Public Delegate Function GP_AbortDelegate() As Boolean

  ''' <summary>
  ''' One variable of a genome, normalised to 0..1.
  ''' </summary>
  Public Class GP_Gene
    Private m_value As Double

    Public Sub New(normalisedValue As Double)
      Me.NormalisedValue = normalisedValue
    End Sub

    ''' <summary>
    ''' Values are clamped to 0..1.
    ''' </summary>
    Public Property NormalisedValue As Double
      Get
        Return m_value
      End Get
      Set(value As Double)
        If Double.IsNaN(value) Then value = 0.5
        m_value = Math.Min(Math.Max(value, 0.0), 1.0)
      End Set
    End Property
  End Class

  ''' <summary>
  ''' A list of genes with a fitness. Genomes compare by MappedFitness, so Sort then Reverse puts
  ''' the fittest first; a genome without fitness ranks last.
  ''' </summary>
  Public Class GP_Genome
    Inherits List(Of GP_Gene)
    Implements IComparable(Of GP_Genome), IComparable

    Public Sub New()
    End Sub
    Public Sub New(other As GP_Genome)
      For Each gene As GP_Gene In other
        Add(New GP_Gene(gene.NormalisedValue))
      Next
      Fitness = other.Fitness
      MappedFitness = other.MappedFitness
    End Sub

    ''' <summary>
    ''' The fitness as the delegate answered it; NaN when it answered none or was not asked.
    ''' </summary>
    Public Property Fitness As Double = Double.NaN
    ''' <summary>
    ''' Larger is better; NaN when there is no fitness.
    ''' </summary>
    Public Property MappedFitness As Double = Double.NaN
    Public ReadOnly Property HasFitness As Boolean
      Get
        Return Not Double.IsNaN(MappedFitness)
      End Get
    End Property

    Public Function CompareTo(other As GP_Genome) As Integer Implements IComparable(Of GP_Genome).CompareTo
      If other Is Nothing Then Return 1
      If Not HasFitness Then Return If(other.HasFitness, -1, 0)
      If Not other.HasFitness Then Return 1
      Return MappedFitness.CompareTo(other.MappedFitness)
    End Function
    Private Function CompareToObject(obj As Object) As Integer Implements IComparable.CompareTo
      Return CompareTo(TryCast(obj, GP_Genome))
    End Function
  End Class

  ''' <summary>
  ''' The genomes of one population with their lowest, mean and highest fitness.
  ''' </summary>
  Public Interface IGP_FitnessStatistics
    ReadOnly Property Population As List(Of GP_Genome)
    ReadOnly Property Lowest As Double
    ReadOnly Property Mean As Double
    ReadOnly Property Highest As Double
  End Interface

  ''' <summary>
  ''' A genome that a solver has just evaluated. Solver is Nothing for a founder population.
  ''' </summary>
  Public Class GP_GenomeSolvedEventArgs
    Inherits EventArgs

    Public Sub New(solver As Object, genome As GP_Genome)
      Me.Solver = solver
      Me.Genome = genome
    End Sub

    Public ReadOnly Property Solver As Object
    Public ReadOnly Property Genome As GP_Genome
    Public ReadOnly Property MappedFitness As Double
      Get
        Return Genome.MappedFitness
      End Get
    End Property
  End Class

End Namespace
