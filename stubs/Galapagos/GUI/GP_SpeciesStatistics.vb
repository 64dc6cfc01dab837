' Part of the small working replacement for the solver library (stubs/Galapagos); not the real library: only the members the project calls.
Imports Galapagos.Solvers

Namespace Galapagos.GUI

  ''' <summary>
  ''' Chart of each generation's lowest, mean and highest fitness. A click selects a generation,
  ''' a drag a range, the mouse wheel pans when not all generations fit.
  ''' </summary>
  Public Class GP_SpeciesStatistics
    Inherits UserControl

    Private Const MinColumn As Integer = 8
    Private m_stats As New List(Of IGP_FitnessStatistics)
    Private m_drag As Integer = -1

    Public Event SelectedIndexChanged(sender As Object, e As GP_SelectedIndexEventArgs)

    Public Sub New()
      DoubleBuffered = True
      ResizeRedraw = True
      BackColor = SystemColors.Window
    End Sub

    Public Property SelectedIndex0 As Integer = -1
    Public Property SelectedIndex1 As Integer = -1
    ''' <summary>
    ''' The first generation shown when not all fit; Integer.MinValue shows the newest.
    ''' </summary>
    Public Property PanOffset As Integer
    ''' <summary>
    ''' The number shown for the first generation.
    ''' </summary>
    Public Property FirstGeneration As Integer
    ''' <summary>
    ''' Fitness axis as sign(v)*log10(1+|v|) when True.
    ''' </summary>
    Public Property LogScale As Boolean

    ''' <summary>
    ''' The list itself is kept: its owner may add to it and call Invalidate.
    ''' </summary>
    Public Sub SetStatistics(stats As List(Of IGP_FitnessStatistics))
      m_stats = If(stats, New List(Of IGP_FitnessStatistics))
      Invalidate()
    End Sub
    Public Function GetStatistics() As List(Of IGP_FitnessStatistics)
      Return m_stats
    End Function
    Public Sub Clear()
      SelectedIndex0 = -1
      SelectedIndex1 = -1
      SetStatistics(Nothing)
    End Sub

    ''' <summary>
    ''' Selects generation i, or none when i is not one, and raises SelectedIndexChanged.
    ''' </summary>
    Public Sub SetSelection(i As Integer)
      SelectRange(i, i)
    End Sub
    Private Sub SelectRange(i0 As Integer, i1 As Integer)
      If Math.Min(i0, i1) < 0 OrElse Math.Max(i0, i1) >= m_stats.Count Then i0 = -1 : i1 = -1
      SelectedIndex0 = i0
      SelectedIndex1 = i1
      Invalidate()
      RaiseEvent SelectedIndexChanged(Me, New GP_SelectedIndexEventArgs(i0, i1))
    End Sub

    Private Function Plot() As Rectangle
      Dim r As Rectangle = Inner(Me)
      r.Height = Math.Max(1, r.Height - Font.Height)
      Return r
    End Function
    Private Function ShownCount() As Integer
      Return Math.Max(1, Math.Min(m_stats.Count, Plot.Width \ MinColumn))
    End Function
    Private Function First() As Integer
      Dim max As Integer = m_stats.Count - ShownCount()
      Return If(PanOffset = Integer.MinValue, max, Math.Max(0, Math.Min(PanOffset, max)))
    End Function
    ''' <summary>
    ''' The generation under x, clamped to those shown.
    ''' </summary>
    Private Function GenerationAt(x As Integer) As Integer
      Dim r As Rectangle = Plot()
      Return Math.Min(m_stats.Count - 1, First() + Math.Max(0, CInt(Math.Floor((x - r.Left) * ShownCount() / r.Width))))
    End Function
    Private Function Axis(v As Double) As Double
      Return If(LogScale, Math.Sign(v) * Math.Log10(1 + Math.Abs(v)), v)
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      If m_stats.Count = 0 Then Return
      Dim g As Graphics = e.Graphics
      Dim r As Rectangle = Plot()
      Dim n0 As Integer = First(), n1 As Integer = n0 + ShownCount() - 1
      Dim w As Single = CSng(r.Width / ShownCount())
      Dim lo As Double = Double.MaxValue, hi As Double = Double.MinValue
      For i As Integer = n0 To n1
        If IsNumber(m_stats(i).Lowest) Then lo = Math.Min(lo, Axis(m_stats(i).Lowest))
        If IsNumber(m_stats(i).Highest) Then hi = Math.Max(hi, Axis(m_stats(i).Highest))
      Next
      If lo > hi Then Return
      If hi - lo < 0.000001 Then lo -= 0.5 : hi += 0.5
      Dim y = Function(v As Double) CSng(r.Bottom - (Axis(v) - lo) / (hi - lo) * r.Height)

      For i As Integer = n0 To n1
        Dim st As IGP_FitnessStatistics = m_stats(i)
        Dim x As Single = r.Left + (i - n0) * w
        If IsNumber(st.Lowest) AndAlso IsNumber(st.Highest) Then
          g.FillRectangle(Brushes.Gainsboro, x + 1, y(st.Highest), Math.Max(1, w - 2), Math.Max(1, y(st.Lowest) - y(st.Highest)))
        End If
      Next
      If SelectedIndex0 >= 0 Then
        Dim s0 As Integer = Math.Max(n0, Math.Min(SelectedIndex0, SelectedIndex1))
        Dim s1 As Integer = Math.Min(n1, Math.Max(SelectedIndex0, SelectedIndex1))
        Using b As New SolidBrush(Color.FromArgb(90, Color.DodgerBlue))
          If s1 >= s0 Then g.FillRectangle(b, r.Left + (s0 - n0) * w, Inner(Me).Top, (s1 - s0 + 1) * w, Inner(Me).Height)
        End Using
      End If
      Using pen As New Pen(Color.Black)
        For Each s As Integer In {0, 1, 2}
          pen.Color = {Color.DarkRed, Color.Black, Color.DarkGreen}(s)
          Dim pts As New List(Of PointF)
          For i As Integer = n0 To n1
            Dim v As Double = {m_stats(i).Lowest, m_stats(i).Mean, m_stats(i).Highest}(s)
            If IsNumber(v) Then pts.Add(New PointF(r.Left + (i - n0 + 0.5F) * w, y(v)))
          Next
          If pts.Count > 1 Then g.DrawLines(pen, pts.ToArray()) Else If pts.Count = 1 Then g.DrawLine(pen, pts(0).X - w / 2, pts(0).Y, pts(0).X + w / 2, pts(0).Y)
        Next
      End Using

      Dim hiText As Double = If(LogScale, Math.Sign(hi) * (Math.Pow(10, Math.Abs(hi)) - 1), hi)
      Dim loText As Double = If(LogScale, Math.Sign(lo) * (Math.Pow(10, Math.Abs(lo)) - 1), lo)
      g.DrawString(hiText.ToString("G5"), Font, Brushes.DimGray, r.Left, r.Top)
      g.DrawString(loText.ToString("G5"), Font, Brushes.DimGray, r.Left, r.Bottom - Font.Height)
      Dim stepN As Integer = Math.Max(1, CInt(Math.Ceiling(g.MeasureString((FirstGeneration + n1).ToString() & "  ", Font).Width / w)))
      For i As Integer = n0 To n1
        If (i Mod stepN) = 0 Then g.DrawString((FirstGeneration + i).ToString(), Font, Brushes.Black, r.Left + (i - n0) * w, r.Bottom)
      Next
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      If e.Button <> MouseButtons.Left Then Return
      Dim r As Rectangle = Plot()
      If m_stats.Count = 0 OrElse e.X >= r.Left + (m_stats.Count - First()) * r.Width / ShownCount() Then
        SetSelection(-1)
        Return
      End If
      m_drag = GenerationAt(e.X)
      SelectedIndex0 = m_drag
      SelectedIndex1 = m_drag
      Invalidate()
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
      MyBase.OnMouseMove(e)
      If m_drag < 0 Then Return
      SelectedIndex1 = GenerationAt(e.X)
      Invalidate()
    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      If m_drag < 0 Then Return
      m_drag = -1
      SelectRange(SelectedIndex0, SelectedIndex1)
    End Sub
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
      MyBase.OnMouseWheel(e)
      PanOffset = First() - Math.Sign(e.Delta) * Math.Max(1, ShownCount() \ 4)
      Invalidate()
    End Sub
  End Class

End Namespace
