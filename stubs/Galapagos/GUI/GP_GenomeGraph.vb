' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports Galapagos.Solvers

Namespace Galapagos.GUI

  ''' <summary>
  ''' Each genome as a polyline across its genes (x: gene, y: value) over the band of the
  ''' population's limits. A click picks the nearest line.
  ''' </summary>
  Public Class GP_GenomeGraph
    Inherits GP_GenomeView

    Public Property PopulationLimitEdge As Color = Color.Navy
    Public Property PopulationLimitFill As Color = Color.LightSteelBlue
    Public Property SelectedGraph As Color = Color.DarkRed
    Public Property SelectedBlur As Color = Color.Gold

    Public Sub AddGenome(genomes As IEnumerable(Of GP_Genome))
      Me.Genomes.AddRange(genomes)
      Invalidate()
    End Sub

    Private Function Polyline(values As IList(Of Double)) As PointF()
      Dim r As Rectangle = Inner(Me)
      If values.Count = 1 Then values = {values(0), values(0)}
      Dim pts(values.Count - 1) As PointF
      For i As Integer = 0 To values.Count - 1
        pts(i) = New PointF(CSng(r.Left + r.Width * i / (values.Count - 1)), CSng(r.Bottom - values(i) * r.Height))
      Next
      Return pts
    End Function
    Private Function Polyline(genome As GP_Genome) As PointF()
      Return Polyline(genome.Select(Function(gene) gene.NormalisedValue).ToArray())
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      Dim n As Integer = If(Genomes.Count = 0, 0, Genomes.Min(Function(gm) gm.Count))
      If n = 0 Then Return
      Dim g As Graphics = e.Graphics
      g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
      Dim lo(n - 1), hi(n - 1) As Double
      For i As Integer = 0 To n - 1
        Dim k As Integer = i
        lo(i) = Genomes.Min(Function(gm) gm(k).NormalisedValue)
        hi(i) = Genomes.Max(Function(gm) gm(k).NormalisedValue)
      Next
      Dim band As PointF() = Polyline(hi).Concat(Enumerable.Reverse(Polyline(lo))).ToArray()
      Using fill As New SolidBrush(PopulationLimitFill), edge As New Pen(PopulationLimitEdge), line As New Pen(Color.FromArgb(70, Color.Black))
        g.FillPolygon(fill, band)
        g.DrawPolygon(edge, band)
        For Each genome As GP_Genome In Genomes
          g.DrawLines(line, Polyline(genome))
        Next
      End Using
      If SelectedIndex >= 0 Then
        Using blur As New Pen(SelectedBlur, 6), sel As New Pen(SelectedGraph, 2)
          g.DrawLines(blur, Polyline(SelectedGenome))
          g.DrawLines(sel, Polyline(SelectedGenome))
        End Using
      End If
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      Dim best As Integer = -1, dist As Double = 10
      For i As Integer = 0 To Genomes.Count - 1
        If Genomes(i).Count = 0 Then Continue For
        Dim pts As PointF() = Polyline(Genomes(i))
        For k As Integer = 1 To pts.Length - 1
          Dim d As Double = SegmentDistance(e.Location, pts(k - 1), pts(k))
          If d < dist Then dist = d : best = i
        Next
      Next
      ClickSelect(best)
    End Sub
  End Class

End Namespace
