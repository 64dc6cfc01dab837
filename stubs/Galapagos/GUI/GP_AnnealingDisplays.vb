' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports Galapagos.Solvers
Imports Galapagos.Solvers.Annealing

Namespace Galapagos.GUI

  ''' <summary>
  ''' A thermometer of the annealing temperature in %, with its number.
  ''' </summary>
  Public Class GP_TemperatureStatistics
    Inherits UserControl

    Private m_temperature As Double

    Public Sub New()
      DoubleBuffered = True
      ResizeRedraw = True
    End Sub

    Public Property Temperature As Double
      Get
        Return m_temperature
      End Get
      Set(value As Double)
        m_temperature = value
        Invalidate()
      End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      Dim g As Graphics = e.Graphics
      Dim r As Rectangle = Inner(Me)
      Dim bar As New Rectangle(r.Left + 12, r.Top + 12, 20, Math.Max(1, r.Height - 24))
      Dim t As Double = Math.Max(0, Math.Min(1, m_temperature / 100))
      Dim h As Integer = CInt(bar.Height * t)
      Using b As New SolidBrush(Color.FromArgb(CInt(255 * t), 0, CInt(255 * (1 - t))))
        g.FillRectangle(b, bar.Left, bar.Bottom - h, bar.Width, h)
      End Using
      g.DrawRectangle(Pens.Black, bar)
      g.DrawString("Temperature" & vbLf & m_temperature.ToString("0.0") & " %", Font, SystemBrushes.WindowText, bar.Right + 8, bar.Top)
    End Sub
  End Class

  ''' <summary>
  ''' Each annealing track as a line of fitness per step; the newest track highlighted.
  ''' </summary>
  Public Class GP_AnnealingTrackDisplay
    Inherits UserControl

    Private m_history As GP_AnnealingHistory

    Public Sub New()
      DoubleBuffered = True
      ResizeRedraw = True
      BackColor = SystemColors.Window
    End Sub

    ''' <summary>
    ''' Read while painting, so a running solver's history shows as it grows.
    ''' </summary>
    Public Property History As GP_AnnealingHistory
      Get
        Return m_history
      End Get
      Set(value As GP_AnnealingHistory)
        m_history = value
        Invalidate()
      End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      If m_history Is Nothing Then Return
      Dim values As Double() = m_history.Tracks.SelectMany(Function(tr) tr).Select(Function(gm) gm.Fitness).Where(AddressOf IsNumber).ToArray()
      If values.Length = 0 Then Return
      Dim lo As Double = values.Min, hi As Double = values.Max
      If hi - lo < 0.000001 Then lo -= 0.5 : hi += 0.5
      Dim steps As Integer = Math.Max(2, m_history.Tracks.Max(Function(tr) tr.Count))
      Dim g As Graphics = e.Graphics
      Dim r As Rectangle = Inner(Me)
      r.Inflate(-4, -4)
      g.DrawString(hi.ToString("G5"), Font, Brushes.DimGray, r.Left, r.Top)
      g.DrawString(lo.ToString("G5"), Font, Brushes.DimGray, r.Left, r.Bottom - Font.Height)
      g.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias
      Dim last As Integer = m_history.Tracks.Count - 1
      Using old As New Pen(Color.DarkGray), newest As New Pen(Color.DarkRed, 2)
        For t As Integer = 0 To last
          Dim track As List(Of GP_Genome) = m_history.Tracks(t)
          Dim pts As New List(Of PointF)
          For i As Integer = 0 To track.Count - 1
            If IsNumber(track(i).Fitness) Then pts.Add(New PointF(CSng(r.Left + r.Width * i / (steps - 1)), CSng(r.Bottom - (track(i).Fitness - lo) / (hi - lo) * r.Height)))
          Next
          If pts.Count > 1 Then g.DrawLines(If(t = last, newest, old), pts.ToArray())
        Next
      End Using
    End Sub
  End Class

End Namespace
