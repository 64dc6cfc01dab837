' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports Galapagos.Solvers

Namespace Galapagos.GUI

  ''' <summary>
  ''' One row per genome, fittest first: its fitness and its genes as small bars. A click selects
  ''' a row. The height follows the rows, for a scrolling container.
  ''' </summary>
  Public Class GP_GenomeList
    Inherits GP_GenomeView

    Private Const RowHeight As Integer = 16

    Public Sub New()
      Changed()
    End Sub

    ''' <summary>
    ''' Only the fittest MaxCount genomes are kept; 0 keeps all.
    ''' </summary>
    Public Property MaxCount As Integer

    Public Overrides Sub Clear()
      MyBase.Clear()
      Changed()
    End Sub
    Public Sub AddGenome(genome As GP_Genome)
      AddGenome({genome})
    End Sub
    Public Sub AddGenome(genomes As IEnumerable(Of GP_Genome))
      Dim sel As GP_Genome = SelectedGenome
      Me.Genomes.AddRange(genomes)
      Me.Genomes.Sort()
      Me.Genomes.Reverse()
      If MaxCount > 0 AndAlso Me.Genomes.Count > MaxCount Then Me.Genomes.RemoveRange(MaxCount, Me.Genomes.Count - MaxCount)
      m_index = If(sel Is Nothing, -1, Me.Genomes.IndexOf(sel))
      Changed()
    End Sub

    Private Sub Changed()
      Height = Math.Max(1, Genomes.Count) * RowHeight + Height - ClientSize.Height
      Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      Dim g As Graphics = e.Graphics
      Dim w As Integer = ClientSize.Width
      For i As Integer = 0 To Genomes.Count - 1
        Dim y As Integer = i * RowHeight
        Dim sel As Boolean = (i = SelectedIndex)
        If sel Then
          g.FillRectangle(SystemBrushes.Highlight, 0, y, w, RowHeight)
        ElseIf (i Mod 2) = 1 Then
          g.FillRectangle(Brushes.WhiteSmoke, 0, y, w, RowHeight)
        End If
        Dim genome As GP_Genome = Genomes(i)
        Dim text As String = If(genome.HasFitness, genome.Fitness.ToString("G6"), "-")
        g.DrawString(text, Font, If(sel, SystemBrushes.HighlightText, SystemBrushes.WindowText), 2, y + 1)
        If genome.Count = 0 Then Continue For
        Dim cell As Single = Math.Min(10.0F, (w - 74) / CSng(genome.Count))
        For k As Integer = 0 To genome.Count - 1
          Dim h As Single = CSng(genome(k).NormalisedValue * (RowHeight - 4))
          g.FillRectangle(If(sel, Brushes.White, Brushes.SteelBlue), 72 + k * cell, y + RowHeight - 2 - h, Math.Max(1, cell - 1), Math.Max(1, h))
        Next
      Next
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      Dim i As Integer = e.Y \ RowHeight
      If i < Genomes.Count Then ClickSelect(i)
    End Sub
  End Class

End Namespace
