' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Namespace Grasshopper.GUI.Base

  ''' <summary>The thumb of a vertical scroll bar for Content shown through a window of Display; not a control.</summary>
  Public Class GH_ScrollBarVerticalBase

    Public Property Content As Double
    Public Property Display As Double
    Public Property Minimum As Double = 10

    Private m_offset As Double
    Private m_region As RectangleF
    Private m_y0 As Single
    Private m_offset0 As Double

    ''' <summary>The scroll position, 0 at the top and 1 at the bottom.</summary>
    Public Property OffsetNormalised As Double
      Get
        Return m_offset
      End Get
      Set(value As Double)
        If Double.IsNaN(value) Then value = 0
        m_offset = Math.Min(Math.Max(value, 0.0), 1.0)
      End Set
    End Property

    ''' <summary>The thumb inside region: as tall as the visible share, at least Minimum, the whole region when all fits.</summary>
    Public Function ScrollBar(region As RectangleF) As RectangleF
      If Content <= Display OrElse Content <= 0 Then Return region
      Dim h As Single = CSng(Math.Min(region.Height, Math.Max(Minimum, region.Height * Display / Content)))
      Return New RectangleF(region.X, CSng(region.Y + m_offset * (region.Height - h)), region.Width, h)
    End Function

    Public Sub BeginDrag(region As RectangleF, y As Single)
      m_region = region
      m_y0 = y
      m_offset0 = m_offset
    End Sub
    ''' <summary>Moves the offset so the thumb follows the pointer; True when it changed.</summary>
    Public Function ContinueDrag(y As Single) As Boolean
      Dim travel As Single = m_region.Height - ScrollBar(m_region).Height
      If travel <= 0 Then Return False
      Dim old As Double = m_offset
      OffsetNormalised = m_offset0 + (y - m_y0) / travel
      Return m_offset <> old
    End Function

  End Class

End Namespace
