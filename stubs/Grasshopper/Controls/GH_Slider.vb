' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports Grasshopper.GUI.Base

Namespace Grasshopper.GUI

  ''' <summary>A slider control drawn and driven by a GH_SliderBase; a click or drag sets Value.</summary>
  Public Class GH_Slider
    Inherits Control

    Private ReadOnly m_base As New GH_SliderBase
    Private m_value As Decimal
    Private m_dragging As Boolean

    Public Event ValueChanged(sender As Object, e As GH_SliderEventArgs)

    Public Property Minimum As Decimal = 0D
    Public Property Maximum As Decimal = 1D
    Public Property DecimalPlaces As Integer = 2
    Public Property Type As GH_SliderAccuracy = GH_SliderAccuracy.Float
    Public Property GripDisplay As GH_SliderGripDisplay = GH_SliderGripDisplay.ShapeAndText
    Public Property RailDisplay As GH_SliderRailDisplay = GH_SliderRailDisplay.Simple
    Public Property TickDisplay As GH_SliderTickDisplay = GH_SliderTickDisplay.Never
    Public Property TickCount As Integer = 5
    Public Property TickFrequency As Integer = 1
    Public Property FormatMask As String = "{0}"
    Public Property DrawControlBorder As Boolean = True
    Public Property DrawControlShadows As Boolean = True
    Public Property ShadowSize As Padding = New Padding(3, 3, 0, 0)
    Public Property ControlEdgeColour As Color = SystemColors.ControlText
    Public Property ControlShadowColour As Color = Color.FromArgb(30, Color.Black)
    Public Property GripTopColour As Color = SystemColors.Window
    Public Property GripBottomColour As Color = SystemColors.Window
    Public Property GripEdgeColour As Color = SystemColors.ControlText
    Public Property RailDarkColour As Color = SystemColors.ControlDark
    Public Property RailBrightColour As Color = SystemColors.ControlLightLight
    Public Property RailEmptyColour As Color = SystemColors.Control
    Public Property RailFullColour As Color = SystemColors.Highlight
    Public Property TextColour As Color = SystemColors.ControlText
    Public Property ShowTextInputOnDoubleClick As Boolean = True
    Public Property ShowTextInputOnKeyDown As Boolean = True

    Public Sub New()
      SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
    End Sub

    ''' <summary>Kept within Minimum..Maximum at its accuracy; ValueChanged is raised only on a change.</summary>
    Public Property Value As Decimal
      Get
        Return m_value
      End Get
      Set(value As Decimal)
        Dim places As Integer = If(Type = GH_SliderAccuracy.Integer, 0, DecimalPlaces)
        value = Math.Round(Math.Min(Math.Max(value, Minimum), Maximum), places, MidpointRounding.AwayFromZero)
        If value = m_value Then Return
        m_value = value
        Invalidate()
        RaiseEvent ValueChanged(Me, New GH_SliderEventArgs(value))
      End Set
    End Property

    ''' <summary>Copies the look and the value into the drawing slider.</summary>
    Private Function Prepared() As GH_SliderBase
      With m_base
        .Bounds = ClientRectangle : .Font = Font : .Padding = New Padding(0)
        .Minimum = Minimum : .Maximum = Maximum : .Value = m_value : .DecimalPlaces = DecimalPlaces : .Type = Type
        .GripDisplay = GripDisplay : .RailDisplay = RailDisplay : .TickDisplay = TickDisplay
        .TickCount = TickCount : .TickFrequency = TickFrequency : .FormatMask = FormatMask
        .DrawControlBorder = DrawControlBorder : .DrawControlShadows = DrawControlShadows : .ShadowSize = ShadowSize
        .ControlEdgeColour = ControlEdgeColour : .ControlShadowColour = ControlShadowColour
        .GripTopColour = GripTopColour : .GripBottomColour = GripBottomColour : .GripEdgeColour = GripEdgeColour
        .RailDarkColour = RailDarkColour : .RailBrightColour = RailBrightColour
        .RailEmptyColour = RailEmptyColour : .RailFullColour = RailFullColour
        .TextColour = If(Enabled, TextColour, SystemColors.GrayText)
      End With
      Return m_base
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      e.Graphics.Clear(BackColor)
      Prepared().Render(e.Graphics)
    End Sub
    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      m_dragging = Prepared().MouseDown(e, e.Location)
      If m_dragging Then Value = m_base.Value
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
      MyBase.OnMouseMove(e)
      If m_dragging AndAlso m_base.MouseMove(e, e.Location) Then Value = m_base.Value
    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      m_dragging = False
    End Sub

  End Class

  ''' <summary>An image label that raises Click and lights up under the pointer.</summary>
  Public Class GH_Label
    Inherits Label

    Private m_hover As Boolean

    Protected Overrides Sub OnMouseEnter(e As EventArgs)
      MyBase.OnMouseEnter(e)
      m_hover = True
      Invalidate()
    End Sub
    Protected Overrides Sub OnMouseLeave(e As EventArgs)
      MyBase.OnMouseLeave(e)
      m_hover = False
      Invalidate()
    End Sub
    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      If m_hover AndAlso Enabled Then
        Using b As New SolidBrush(Color.FromArgb(60, SystemColors.Highlight))
          e.Graphics.FillRectangle(b, ClientRectangle)
        End Using
        ControlPaint.DrawBorder(e.Graphics, ClientRectangle, SystemColors.Highlight, ButtonBorderStyle.Solid)
      End If
      MyBase.OnPaint(e)
    End Sub
  End Class

  Public Enum GH_SeparatorDisplay
    Mode0
    Mode1
    Mode2
  End Enum

  ''' <summary>A horizontal line across the middle, after Text if set: Mode0 plain, Mode1 engraved, Mode2 fading out at both ends.</summary>
  Public Class GH_HorizontalSeparator
    Inherits Control

    Public Property DisplayMode As GH_SeparatorDisplay = GH_SeparatorDisplay.Mode1

    Public Sub New()
      SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
      TabStop = False
    End Sub

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      e.Graphics.Clear(BackColor)
      Dim x0 As Integer = 2, x1 As Integer = Width - 3, y As Integer = Height \ 2
      If Not String.IsNullOrEmpty(Text) Then
        Dim w As Integer = TextRenderer.MeasureText(Text, Font).Width
        TextRenderer.DrawText(e.Graphics, Text, Font, New Point(0, y - Font.Height \ 2), ForeColor)
        x0 = w + 4
      End If
      If x1 <= x0 Then Return
      Dim dark As Color = SystemColors.ControlDark
      Select Case DisplayMode
        Case GH_SeparatorDisplay.Mode0
          Using p As New Pen(dark) : e.Graphics.DrawLine(p, x0, y, x1, y) : End Using
        Case GH_SeparatorDisplay.Mode1
          Using p As New Pen(dark) : e.Graphics.DrawLine(p, x0, y, x1, y) : End Using
          Using p As New Pen(SystemColors.ControlLightLight) : e.Graphics.DrawLine(p, x0, y + 1, x1, y + 1) : End Using
        Case Else
          Using b As New Drawing2D.LinearGradientBrush(New Rectangle(x0, y, x1 - x0 + 1, 1), dark, dark, 0.0F)
            b.InterpolationColors = New Drawing2D.ColorBlend With {.Colors = {Color.FromArgb(0, dark), dark, Color.FromArgb(0, dark)}, .Positions = {0.0F, 0.5F, 1.0F}}
            e.Graphics.FillRectangle(b, x0, y, x1 - x0 + 1, 1)
          End Using
      End Select
    End Sub
  End Class

End Namespace
