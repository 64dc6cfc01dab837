' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports Galapagos.Solvers

Namespace Galapagos.GUI

  ''' <summary>
  ''' Settings shared by the feedback controls.
  ''' </summary>
  Public NotInheritable Class GP_GUI
    ''' <summary>
    ''' Only stored: the controls here never show made-up data.
    ''' </summary>
    Public Shared Property UseBogusDataInGUI As Boolean
  End Class

  ''' <summary>
  ''' The generations selected in a GP_SpeciesStatistics; -1 when none.
  ''' </summary>
  Public Class GP_SelectedIndexEventArgs
    Inherits EventArgs

    Public Sub New(index0 As Integer, index1 As Integer)
      SelectedIndex0 = index0
      SelectedIndex1 = index1
    End Sub

    Public ReadOnly Property SelectedIndex0 As Integer
    Public ReadOnly Property SelectedIndex1 As Integer
    Public ReadOnly Property IsSelection As Boolean
      Get
        Return SelectedIndex0 >= 0
      End Get
    End Property
  End Class

  Public Class GP_GenomeEventArgs
    Inherits EventArgs

    Public Sub New(genome As GP_Genome)
      SelectedGenome = genome
    End Sub

    Public ReadOnly Property SelectedGenome As GP_Genome
  End Class

  ''' <summary>
  ''' A control showing genomes, one of which may be selected; setting the selection raises nothing,
  ''' only a click that changes it raises SelectionChanged.
  ''' </summary>
  Public MustInherit Class GP_GenomeView
    Inherits UserControl

    Protected m_index As Integer = -1

    Public Event SelectionChanged(sender As Object, e As GP_GenomeEventArgs)

    Protected Sub New()
      DoubleBuffered = True
      ResizeRedraw = True
      BackColor = SystemColors.Window
    End Sub

    Public ReadOnly Property Genomes As New List(Of GP_Genome)

    Public Property SelectedIndex As Integer
      Get
        Return If(m_index < Genomes.Count, m_index, -1)
      End Get
      Set(value As Integer)
        m_index = If(value >= 0 AndAlso value < Genomes.Count, value, -1)
        Invalidate()
      End Set
    End Property
    ''' <summary>
    ''' Setting selects that genome when shown, else none.
    ''' </summary>
    Public Property SelectedGenome As GP_Genome
      Get
        Return If(SelectedIndex < 0, Nothing, Genomes(SelectedIndex))
      End Get
      Set(value As GP_Genome)
        SelectedIndex = If(value Is Nothing, -1, Genomes.IndexOf(value))
      End Set
    End Property

    Public Overridable Sub Clear()
      Genomes.Clear()
      m_index = -1
      Invalidate()
    End Sub

    ''' <summary>
    ''' Selects the genome a click picked (-1 for none).
    ''' </summary>
    Protected Sub ClickSelect(index As Integer)
      If index = SelectedIndex Then Return
      SelectedIndex = index
      RaiseEvent SelectionChanged(Me, New GP_GenomeEventArgs(SelectedGenome))
    End Sub
  End Class

  ''' <summary>
  ''' Drawing helpers of the feedback controls.
  ''' </summary>
  Friend Module GP_Draw
    ''' <summary>
    ''' The client area inside the padding.
    ''' </summary>
    Friend Function Inner(c As Control) As Rectangle
      Dim r As Rectangle = c.ClientRectangle
      Dim p As Padding = c.Padding
      Return New Rectangle(r.X + p.Left, r.Y + p.Top, Math.Max(1, r.Width - p.Horizontal), Math.Max(1, r.Height - p.Vertical))
    End Function

    Friend Function IsNumber(v As Double) As Boolean
      Return Not (Double.IsNaN(v) OrElse Double.IsInfinity(v))
    End Function

    ''' <summary>
    ''' Distance from p to the segment a-b.
    ''' </summary>
    Friend Function SegmentDistance(p As PointF, a As PointF, b As PointF) As Double
      Dim dx As Double = b.X - a.X, dy As Double = b.Y - a.Y
      Dim l As Double = dx * dx + dy * dy
      Dim t As Double = If(l = 0, 0, Math.Max(0, Math.Min(1, ((p.X - a.X) * dx + (p.Y - a.Y) * dy) / l)))
      Dim x As Double = a.X + t * dx - p.X, y As Double = a.Y + t * dy - p.Y
      Return Math.Sqrt(x * x + y * y)
    End Function
  End Module

End Namespace
