' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports Galapagos.Solvers

Namespace Galapagos.GUI

  ''' <summary>
  ''' Each genome a dot, laid out so that 2-D distances approximate gene-space distances; the
  ''' fitter a genome, the darker its dot, and the fittest larger.
  ''' </summary>
  Public Class GP_GenomeMap
    Inherits UserControl

    Private m_genomes As New List(Of GP_Genome)
    Private m_x, m_y As Double()

    Public Sub New()
      DoubleBuffered = True
      ResizeRedraw = True
      BackColor = SystemColors.Window
      SetGenomes(Nothing)
    End Sub

    Public Property GenomeRadius As Integer = 3
    ''' <summary>
    ''' Relaxation passes of the layout.
    ''' </summary>
    Public Property Iterations As Integer = 1000
    ''' <summary>
    ''' Step of each relaxation move, as a part of the distance error.
    ''' </summary>
    Public Property DistanceWeight As Double = 0.01

    Public Sub Clear()
      SetGenomes(Nothing)
    End Sub
    ''' <summary>
    ''' Starts each dot at its first two genes and relaxes it towards each of Iterations randomly
    ''' picked others until their distance matches the genes'.
    ''' </summary>
    Public Sub SetGenomes(genomes As List(Of GP_Genome))
      m_genomes = If(genomes Is Nothing, New List(Of GP_Genome), New List(Of GP_Genome)(genomes))
      Dim n As Integer = m_genomes.Count
      ReDim m_x(n - 1), m_y(n - 1)
      For i As Integer = 0 To n - 1
        Dim gm As GP_Genome = m_genomes(i)
        m_x(i) = If(gm.Count > 0, gm(0).NormalisedValue, 0.5)
        m_y(i) = If(gm.Count > 1, gm(1).NormalisedValue, 0.5)
      Next
      Dim rnd As New Random(1)
      For it As Integer = 1 To If(n > 1, Iterations, 0)
        For i As Integer = 0 To n - 1
          Dim j As Integer = rnd.Next(n - 1)
          If j >= i Then j += 1
          Dim target As Double = 0
          For k As Integer = 0 To Math.Min(m_genomes(i).Count, m_genomes(j).Count) - 1
            target += (m_genomes(i)(k).NormalisedValue - m_genomes(j)(k).NormalisedValue) ^ 2
          Next
          Dim dx As Double = m_x(i) - m_x(j), dy As Double = m_y(i) - m_y(j)
          Dim d As Double = Math.Sqrt(dx * dx + dy * dy)
          If d < 0.000000001 Then
            dx = rnd.NextDouble() - 0.5 : dy = rnd.NextDouble() - 0.5
            d = Math.Sqrt(dx * dx + dy * dy)
          End If
          Dim f As Double = DistanceWeight * (Math.Sqrt(target) - d) / d
          m_x(i) += f * dx
          m_y(i) += f * dy
        Next
      Next
      Invalidate()
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      Dim n As Integer = m_genomes.Count
      If n = 0 Then Return
      Dim g As Graphics = e.Graphics
      g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
      Dim r As Rectangle = Inner(Me)
      r.Inflate(-2 * GenomeRadius, -2 * GenomeRadius)
      Dim x0 As Double = m_x.Min, y0 As Double = m_y.Min
      Dim s As Double = Math.Max(Math.Max(m_x.Max - x0, m_y.Max - y0), 0.000001)
      Dim scale As Double = Math.Min(r.Width, r.Height) / s
      Dim ox As Double = r.Left + (r.Width - (m_x.Max - x0) * scale) / 2
      Dim oy As Double = r.Top + (r.Height - (m_y.Max - y0) * scale) / 2
      Dim order As Integer() = Enumerable.Range(0, n).OrderBy(Function(i) m_genomes(i)).ToArray()
      For rank As Integer = 0 To n - 1
        Dim i As Integer = order(rank)
        Dim fittest As Boolean = (rank = n - 1)
        Dim rad As Single = If(fittest, 2 * GenomeRadius, GenomeRadius)
        Dim c As Integer = CInt(210 - 210 * rank / Math.Max(1, n - 1))
        Using b As New SolidBrush(If(fittest, Color.DarkRed, Color.FromArgb(c, c, c)))
          g.FillEllipse(b, CSng(ox + (m_x(i) - x0) * scale - rad), CSng(oy + (m_y(i) - y0) * scale - rad), 2 * rad, 2 * rad)
        End Using
      Next
    End Sub
  End Class

End Namespace
