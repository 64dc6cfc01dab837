' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Globalization
Imports Grasshopper.GUI.Base
Imports Grasshopper.GUI.Gradient

Namespace Grasshopper.GUI.Gradient

  ''' <summary>Colours at increasing parameters, blended linearly in between and held beyond the ends.</summary>
  Public Class GH_Gradient
    Private ReadOnly m_params As Double()
    Private ReadOnly m_colours As Color()

    Public Sub New(parameters As Double(), colours As Color())
      m_params = parameters
      m_colours = colours
    End Sub

    Public Function ColourAt(t As Double) As Color
      Dim n As Integer = Math.Min(m_params.Length, m_colours.Length)
      If n = 0 Then Return Color.Empty
      If t <= m_params(0) Then Return m_colours(0)
      For i As Integer = 1 To n - 1
        If t <= m_params(i) Then
          Dim f As Double = (t - m_params(i - 1)) / (m_params(i) - m_params(i - 1))
          Dim a As Color = m_colours(i - 1), b As Color = m_colours(i)
          Return Color.FromArgb(CInt(a.A + (CInt(b.A) - a.A) * f), CInt(a.R + (CInt(b.R) - a.R) * f), CInt(a.G + (CInt(b.G) - a.G) * f), CInt(a.B + (CInt(b.B) - a.B) * f))
        End If
      Next
      Return m_colours(n - 1)
    End Function
  End Class

End Namespace

Namespace Grasshopper.GUI.Base

  Public Enum GH_DigitAlign
    Near = 1
    Center = 2
    Far = 3
  End Enum

  Public Class GH_DigitScrollerEventArgs
    Inherits EventArgs
    Public ReadOnly Property Value As Decimal
    Public Sub New(value As Decimal)
      Me.Value = value
    End Sub
  End Class

  ''' <summary>The look of a digit scroller that callers may change.</summary>
  Public Class GH_DigitScrollerBase
    Public Property BackgroundGradient As GH_Gradient
  End Class

  ''' <summary>Named values offered on a right click.</summary>
  Public Class GH_DigitScrollerPresets
    Friend ReadOnly Items As New List(Of Tuple(Of String, Decimal, String))
    Public Sub AddPreset(name As String, value As Decimal, description As String)
      Items.Add(Tuple.Create(name, value, description))
    End Sub
  End Class

End Namespace

Namespace Grasshopper.GUI

  ''' <summary>A number box: wheel, Up/Down keys or a sideways drag step the value; a double click, Enter or typing a digit edits it as text.</summary>
  Public Class GH_DigitScroller
    Inherits Control

    Private m_value As Decimal
    Private m_min As Decimal = Decimal.MinValue
    Private m_max As Decimal = Decimal.MaxValue
    Private m_places As Integer = 2
    Private m_dragX As Integer
    Private m_dragValue As Decimal
    Private m_dragged As Boolean
    Private m_box As TextBox

    Public Event ValueChanged(sender As Object, e As GH_DigitScrollerEventArgs)

    Public ReadOnly Property DigitScroller As New GH_DigitScrollerBase
    Public ReadOnly Property Presets As New GH_DigitScrollerPresets
    Public Property DigitAlign As GH_DigitAlign = GH_DigitAlign.Far
    Public Property Prefix As String
    Public Property Suffix As String
    ''' <summary>
    ''' In this stub, Digits, Radix and AllowRadixDrag are stored but never read, and the shown
    ''' places come from DecimalPlaces alone. In Grasshopper's digit scroller, Digits and Radix set
    ''' the digits it shows and where the decimal point falls.
    ''' </summary>
    Public Property Digits As Integer = 6
    Public Property Radix As Integer = -1
    Public Property AllowRadixDrag As Boolean = True
    Public Property AllowTextInput As Boolean = True
    Public Property ShowTextInputOnDoubleClick As Boolean = True
    Public Property ShowTextInputOnKeyDown As Boolean = True

    Public Sub New()
      SetStyle(ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
      TabStop = True
    End Sub

    Public Property MinimumValue As Decimal
      Get
        Return m_min
      End Get
      Set(value As Decimal)
        m_min = value
        Me.Value = m_value
      End Set
    End Property
    Public Property MaximumValue As Decimal
      Get
        Return m_max
      End Get
      Set(value As Decimal)
        m_max = value
        Me.Value = m_value
      End Set
    End Property
    Public Property DecimalPlaces As Integer
      Get
        Return m_places
      End Get
      Set(value As Integer)
        m_places = Math.Max(0, Math.Min(value, 12))
        Me.Value = m_value
        Invalidate()
      End Set
    End Property
    ''' <summary>Kept within MinimumValue..MaximumValue at DecimalPlaces; ValueChanged is raised only on a change.</summary>
    Public Property Value As Decimal
      Get
        Return m_value
      End Get
      Set(value As Decimal)
        value = Math.Round(Math.Min(Math.Max(value, m_min), m_max), m_places, MidpointRounding.AwayFromZero)
        If value > m_max Then value -= CDec(10 ^ -m_places)
        If value < m_min Then value += CDec(10 ^ -m_places)
        If value = m_value Then Return
        m_value = value
        Invalidate()
        RaiseEvent ValueChanged(Me, New GH_DigitScrollerEventArgs(value))
      End Set
    End Property

    Private Function StepSize() As Decimal
      Dim s As Decimal = CDec(10 ^ -m_places)
      If (ModifierKeys And Keys.Shift) <> 0 Then s *= 10
      If (ModifierKeys And Keys.Control) <> 0 Then s *= 100
      Return s
    End Function

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      Dim back As Color = SystemColors.Window
      If Not Enabled Then
        back = SystemColors.Control
      ElseIf DigitScroller.BackgroundGradient IsNot Nothing Then
        back = DigitScroller.BackgroundGradient.ColourAt(CDbl(m_value))
      End If
      e.Graphics.Clear(back)
      Dim text As String = Prefix & m_value.ToString("F" & m_places) & If(String.IsNullOrEmpty(Suffix), "", " " & Suffix)
      Dim flags As TextFormatFlags = TextFormatFlags.VerticalCenter Or TextFormatFlags.SingleLine
      flags = flags Or If(DigitAlign = GH_DigitAlign.Far, TextFormatFlags.Right, If(DigitAlign = GH_DigitAlign.Center, TextFormatFlags.HorizontalCenter, TextFormatFlags.Left))
      Dim rec As Rectangle = ClientRectangle
      rec.Inflate(-3, 0)
      TextRenderer.DrawText(e.Graphics, text, Font, rec, If(Enabled, ForeColor, SystemColors.GrayText), flags)
      ControlPaint.DrawBorder(e.Graphics, ClientRectangle, If(Focused, SystemColors.Highlight, SystemColors.ControlDark), ButtonBorderStyle.Solid)
    End Sub
    Protected Overrides Sub OnGotFocus(e As EventArgs)
      MyBase.OnGotFocus(e)
      Invalidate()
    End Sub
    Protected Overrides Sub OnLostFocus(e As EventArgs)
      MyBase.OnLostFocus(e)
      Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      Focus()
      m_dragX = e.X
      m_dragValue = m_value
      m_dragged = False
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
      MyBase.OnMouseMove(e)
      If e.Button <> MouseButtons.Left Then Return
      If Math.Abs(e.X - m_dragX) > 2 Then m_dragged = True
      If m_dragged Then Value = m_dragValue + StepSize() * ((e.X - m_dragX) \ 4)
    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      If e.Button = MouseButtons.Right AndAlso Presets.Items.Count > 0 Then ShowPresets(e.Location)
    End Sub
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
      MyBase.OnMouseDoubleClick(e)
      If e.Button = MouseButtons.Left AndAlso AllowTextInput AndAlso ShowTextInputOnDoubleClick Then ShowTextInput(m_value.ToString("F" & m_places))
    End Sub
    Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
      MyBase.OnMouseWheel(e)
      Value += StepSize() * Math.Sign(e.Delta)
    End Sub
    Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
      Dim k As Keys = keyData And Keys.KeyCode
      Return k = Keys.Up OrElse k = Keys.Down OrElse MyBase.IsInputKey(keyData)
    End Function
    Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
      MyBase.OnKeyDown(e)
      If e.KeyCode = Keys.Up Then Value += StepSize() : e.Handled = True
      If e.KeyCode = Keys.Down Then Value -= StepSize() : e.Handled = True
      If e.KeyCode = Keys.Enter AndAlso AllowTextInput Then ShowTextInput(m_value.ToString("F" & m_places))
    End Sub
    Protected Overrides Sub OnKeyPress(e As KeyPressEventArgs)
      MyBase.OnKeyPress(e)
      If AllowTextInput AndAlso ShowTextInputOnKeyDown AndAlso (Char.IsDigit(e.KeyChar) OrElse "-.,".IndexOf(e.KeyChar) >= 0) Then
        ShowTextInput(e.KeyChar)
        e.Handled = True
      End If
    End Sub

    Private Sub ShowPresets(pt As Point)
      Dim menu As New ContextMenuStrip With {.ShowItemToolTips = True}
      For Each p As Tuple(Of String, Decimal, String) In Presets.Items
        Dim v As Decimal = p.Item2
        Dim item As New ToolStripMenuItem(p.Item1 & " (" & v.ToString() & ")") With {.ToolTipText = p.Item3, .Checked = v = m_value}
        AddHandler item.Click, Sub() Value = v
        menu.Items.Add(item)
      Next
      menu.Show(Me, pt)
    End Sub

    Private Sub ShowTextInput(text As String)
      If m_box IsNot Nothing Then Return
      m_box = New TextBox With {.Text = text, .BorderStyle = BorderStyle.None, .Font = Font}
      m_box.SetBounds(3, Math.Max(0, (Height - m_box.Height) \ 2), Width - 6, m_box.Height)
      AddHandler m_box.KeyDown, AddressOf TextInputKeyDown
      AddHandler m_box.LostFocus, Sub() CloseTextInput(True)
      Controls.Add(m_box)
      m_box.Focus()
      m_box.SelectionStart = m_box.TextLength
    End Sub
    Private Sub TextInputKeyDown(sender As Object, e As KeyEventArgs)
      If e.KeyCode = Keys.Enter OrElse e.KeyCode = Keys.Escape Then
        e.Handled = True
        e.SuppressKeyPress = True
        CloseTextInput(e.KeyCode = Keys.Enter)
      End If
    End Sub
    Private Sub CloseTextInput(commit As Boolean)
      Dim box As TextBox = m_box
      If box Is Nothing Then Return
      m_box = Nothing
      Dim v As Decimal
      If commit AndAlso (Decimal.TryParse(box.Text, NumberStyles.Float, CultureInfo.CurrentCulture, v) OrElse Decimal.TryParse(box.Text, NumberStyles.Float, CultureInfo.InvariantCulture, v)) Then Value = v
      Controls.Remove(box)
      box.Dispose()
      Focus()
    End Sub

  End Class

End Namespace
