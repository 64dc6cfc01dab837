' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Drawing.Drawing2D
Imports Grasshopper.GUI.Canvas

Namespace Grasshopper.GUI.Base

  ''' <summary>
  ''' This stub has only Float and Integer. Grasshopper's accuracy enum also has Even and Odd, so a
  ''' slider limited to even or odd values cannot be set up here.
  ''' </summary>
  Public Enum GH_SliderAccuracy
    Float
    [Integer]
  End Enum

  Public Enum GH_SliderGripDisplay
    Shape
    ShapeAndText
    Caged
  End Enum

  Public Enum GH_SliderRailDisplay
    None
    Simple
    Full
  End Enum

  Public Enum GH_SliderTickDisplay
    Never
    Simple
  End Enum

  Public Class GH_SliderEventArgs
    Inherits EventArgs
    Public ReadOnly Property Value As Decimal
    Public Sub New(value As Decimal)
      Me.Value = value
    End Sub
  End Class

  ''' <summary>Draws a slider in its Bounds and turns pointer positions into values; not a control.</summary>
  Public Class GH_SliderBase

    Public Property Minimum As Decimal = 0D
    Public Property Maximum As Decimal = 1D
    Public Property Value As Decimal
    Public Property DecimalPlaces As Integer = 2
    Public Property Type As GH_SliderAccuracy = GH_SliderAccuracy.Float
    Public Property Bounds As Rectangle
    Public Property Font As Font = SystemFonts.DefaultFont
    Public Property Padding As Padding = New Padding(2)
    Public Property DrawControlBorder As Boolean = True
    Public Property DrawControlShadows As Boolean = True
    Public Property DrawControlBackground As Boolean = True
    Public Property GripDisplay As GH_SliderGripDisplay = GH_SliderGripDisplay.ShapeAndText
    Public Property RailDisplay As GH_SliderRailDisplay = GH_SliderRailDisplay.Simple
    Public Property TickDisplay As GH_SliderTickDisplay = GH_SliderTickDisplay.Never
    Public Property TickCount As Integer = 5
    Public Property TickFrequency As Integer = 1
    Public Property FormatMask As String = "{0}"
    Public Property ShadowSize As Padding = New Padding(3, 3, 0, 0)
    Public Property ControlEdgeColour As Color = SystemColors.ControlText
    Public Property ControlShadowColour As Color = Color.FromArgb(30, Color.Black)
    Public Property GripTopColour As Color = Color.White
    Public Property GripBottomColour As Color = Color.FromArgb(215, 215, 215)
    Public Property GripEdgeColour As Color = Color.Black
    Public Property RailDarkColour As Color = Color.FromArgb(80, Color.Black)
    Public Property RailBrightColour As Color = Color.FromArgb(120, Color.White)
    Public Property RailEmptyColour As Color = Color.FromArgb(60, Color.White)
    Public Property RailFullColour As Color = Color.FromArgb(40, Color.Black)
    Public Property TextColour As Color = Color.Black

    Private m_grabOffset As Single
    Private m_lastValue As Decimal

    Private ReadOnly Property Places As Integer
      Get
        Return If(Type = GH_SliderAccuracy.Integer, 0, Math.Max(0, Math.Min(DecimalPlaces, 20)))
      End Get
    End Property
    Private Function FormatValue(v As Decimal) As String
      Return String.Format(FormatMask, v.ToString("F" & Places))
    End Function
    Private ReadOnly Property Inner As Rectangle
      Get
        Dim r As Rectangle = Bounds
        Return Rectangle.FromLTRB(r.Left + Padding.Left, r.Top + Padding.Top, r.Right - Padding.Right, r.Bottom - Padding.Bottom)
      End Get
    End Property
    ''' <summary>Width of the widest value label plus a margin.</summary>
    Private ReadOnly Property TextWidth As Integer
      Get
        Return Math.Max(TextRenderer.MeasureText(FormatValue(Minimum), Font).Width, TextRenderer.MeasureText(FormatValue(Maximum), Font).Width) + 4
      End Get
    End Property
    Private Sub RailExtent(ByRef x0 As Single, ByRef x1 As Single)
      Dim r As Rectangle = Inner
      Dim w As Integer = TextWidth
      If GripDisplay = GH_SliderGripDisplay.Caged Then
        x0 = r.Left + w / 2.0F : x1 = r.Right - w / 2.0F
      ElseIf GripDisplay = GH_SliderGripDisplay.ShapeAndText Then
        x0 = r.Left + 5 : x1 = r.Right - w - 5
      Else
        x0 = r.Left + 5 : x1 = r.Right - 5
      End If
      If x1 < x0 Then x1 = x0
    End Sub
    Private Function ValueX(v As Decimal) As Single
      Dim x0, x1 As Single
      RailExtent(x0, x1)
      If Maximum <= Minimum Then Return x0
      Dim t As Double = Math.Min(Math.Max(CDbl((v - Minimum) / (Maximum - Minimum)), 0), 1)
      Return CSng(x0 + t * (x1 - x0))
    End Function
    Private Function XValue(x As Single) As Decimal
      Dim x0, x1 As Single
      RailExtent(x0, x1)
      If x1 <= x0 Then Return Minimum
      Dim t As Decimal = CDec(Math.Min(Math.Max((x - x0) / (x1 - x0), 0), 1))
      Return Math.Round(Minimum + t * (Maximum - Minimum), Places, MidpointRounding.AwayFromZero)
    End Function
    Private Function GripBox(x As Single) As RectangleF
      Dim r As Rectangle = Inner
      If GripDisplay = GH_SliderGripDisplay.Caged Then Return New RectangleF(x - TextWidth / 2.0F, r.Top + 1, TextWidth, r.Height - 2)
      Return New RectangleF(x - 4, r.Top + 2, 8, r.Height - 4)
    End Function

    Public Sub Render(g As Graphics)
      Dim r As Rectangle = Inner
      If r.Width <= 2 OrElse r.Height <= 2 Then Return
      Dim mode As SmoothingMode = g.SmoothingMode
      If DrawControlBackground Then g.FillRectangle(SystemBrushes.Window, r)
      If DrawControlShadows Then GH_GraphicsUtil.ShadowRectangle(g, r, Math.Max(ShadowSize.Left, ShadowSize.Top), ControlShadowColour.A)

      Dim x0, x1 As Single
      RailExtent(x0, x1)
      Dim x As Single = ValueX(Value)
      Dim y As Single = r.Top + r.Height / 2.0F
      Select Case RailDisplay
        Case GH_SliderRailDisplay.Simple
          Using p As New Pen(RailDarkColour) : g.DrawLine(p, x0, y, x1, y) : End Using
          Using p As New Pen(RailBrightColour) : g.DrawLine(p, x0, y + 1, x1, y + 1) : End Using
        Case GH_SliderRailDisplay.Full
          Dim rail As New RectangleF(x0, y - 2, x1 - x0, 4)
          Using b As New SolidBrush(RailEmptyColour) : g.FillRectangle(b, rail) : End Using
          Using b As New SolidBrush(RailFullColour) : g.FillRectangle(b, x0, y - 2, x - x0, 4) : End Using
          Using p As New Pen(RailDarkColour) : g.DrawRectangle(p, rail.X, rail.Y, rail.Width, rail.Height) : End Using
      End Select
      If TickDisplay <> GH_SliderTickDisplay.Never AndAlso TickCount > 1 Then
        Using p As New Pen(RailDarkColour)
          For i As Integer = 0 To TickCount - 1
            Dim tx As Single = x0 + (x1 - x0) * i / (TickCount - 1)
            Dim major As Boolean = TickFrequency > 0 AndAlso i Mod TickFrequency = 0
            g.DrawLine(p, tx, y + 3, tx, y + If(major, 7, 5))
          Next
        End Using
      End If

      g.SmoothingMode = SmoothingMode.HighQuality
      Dim grip As RectangleF = GripBox(x)
      Using path As GraphicsPath = GH_CapsuleRenderEngine.CreateRoundedRectangle(grip, 2)
        Using b As New LinearGradientBrush(New RectangleF(grip.X, grip.Y - 1, grip.Width, grip.Height + 2), GripTopColour, GripBottomColour, LinearGradientMode.Vertical)
          g.FillPath(b, path)
        End Using
        Using p As New Pen(GripEdgeColour) : g.DrawPath(p, path) : End Using
      End Using
      g.SmoothingMode = mode

      If GripDisplay <> GH_SliderGripDisplay.Shape Then
        Dim box As RectangleF = If(GripDisplay = GH_SliderGripDisplay.Caged, grip, RectangleF.FromLTRB(r.Right - TextWidth, r.Top, r.Right, r.Bottom))
        Using f As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center, .FormatFlags = StringFormatFlags.NoWrap}
          Using b As New SolidBrush(TextColour) : g.DrawString(FormatValue(Value), Font, b, box, f) : End Using
        End Using
      End If
      If DrawControlBorder Then
        Using p As New Pen(ControlEdgeColour) : g.DrawRectangle(p, r.X, r.Y, r.Width - 1, r.Height - 1) : End Using
      End If
    End Sub

    ''' <summary>True when a left press lands on the slider: the grip is grabbed where it was hit, or the value jumps to the pointer.</summary>
    Public Function MouseDown(e As MouseEventArgs, canvasPoint As PointF) As Boolean
      If e.Button <> MouseButtons.Left OrElse Not Inner.Contains(Point.Round(canvasPoint)) Then Return False
      m_lastValue = Value
      Dim x As Single = ValueX(Value)
      If GripBox(x).Contains(canvasPoint) Then
        m_grabOffset = canvasPoint.X - x
      Else
        m_grabOffset = 0
        Value = XValue(canvasPoint.X)
      End If
      Return True
    End Function
    ''' <summary>Moves the value with the pointer; True when it differs from the value last reported (or the one before the press).</summary>
    Public Function MouseMove(e As MouseEventArgs, canvasPoint As PointF) As Boolean
      Value = XValue(canvasPoint.X - m_grabOffset)
      If Value = m_lastValue Then Return False
      m_lastValue = Value
      Return True
    End Function

  End Class

End Namespace
