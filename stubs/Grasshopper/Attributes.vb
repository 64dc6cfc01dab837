' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Drawing.Drawing2D
Imports GH_IO.Serialization
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas

Namespace Grasshopper.Kernel

  ''' <summary>
  ''' What the canvas needs from an object's attributes: layout, drawing, picking, mouse and tooltips.
  ''' </summary>
  Public Interface IGH_Attributes
    Property Bounds As RectangleF
    Property Pivot As PointF
    Property Selected As Boolean
    ReadOnly Property IsTopLevel As Boolean
    ReadOnly Property HasInputGrip As Boolean
    ReadOnly Property HasOutputGrip As Boolean
    ReadOnly Property InputGrip As PointF
    ReadOnly Property OutputGrip As PointF
    ReadOnly Property TooltipEnabled As Boolean
    Sub ExpireLayout()
    Sub PerformLayout()
    Sub RenderToCanvas(canvas As GH_Canvas, channel As GH_CanvasChannel)
    Function IsPickRegion(pt As PointF) As Boolean
    Function IsTooltipRegion(pt As PointF) As Boolean
    Sub SetupTooltip(canvasPoint As PointF, e As GH_TooltipDisplayEventArgs)
    Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function RespondToMouseDoubleClick(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Function Write(writer As GH_IWriter) As Boolean
    Function Read(reader As GH_IReader) As Boolean
  End Interface

  ''' <summary>
  ''' Bounds placed at the pivot; a left press drags the object.
  ''' </summary>
  Public Class GH_Attributes(Of T As IGH_DocumentObject)
    Implements IGH_Attributes

    Private m_pivot As PointF
    Private m_layoutExpired As Boolean = True
    Private m_dragging As Boolean
    Private m_grab As SizeF

    Public Sub New(owner As T)
      Me.Owner = owner
    End Sub
    Public ReadOnly Property Owner As T
    Public Property Bounds As RectangleF Implements IGH_Attributes.Bounds
    Public Property Selected As Boolean Implements IGH_Attributes.Selected
    Public Property Pivot As PointF Implements IGH_Attributes.Pivot
      Get
        Return m_pivot
      End Get
      Set(value As PointF)
        m_pivot = value
        ExpireLayout()
      End Set
    End Property
    ''' <summary>
    ''' Always True in this stub; in Grasshopper, IsTopLevel is True only when the attributes have
    ''' no parent, so attributes nested inside a component give False.
    ''' </summary>
    Public ReadOnly Property IsTopLevel As Boolean = True Implements IGH_Attributes.IsTopLevel

    Public Overridable ReadOnly Property HasInputGrip As Boolean Implements IGH_Attributes.HasInputGrip
      Get
        Return TypeOf Owner Is IGH_Param AndAlso Not TypeOf Owner Is Special.GH_NumberSlider
      End Get
    End Property
    Public Overridable ReadOnly Property HasOutputGrip As Boolean Implements IGH_Attributes.HasOutputGrip
      Get
        Return TypeOf Owner Is IGH_Param
      End Get
    End Property
    Public Overridable ReadOnly Property InputGrip As PointF Implements IGH_Attributes.InputGrip
      Get
        Return New PointF(Bounds.Left, Bounds.Top + 0.5F * Bounds.Height)
      End Get
    End Property
    Public Overridable ReadOnly Property OutputGrip As PointF Implements IGH_Attributes.OutputGrip
      Get
        Return New PointF(Bounds.Right, Bounds.Top + 0.5F * Bounds.Height)
      End Get
    End Property

    Protected Overridable Sub Layout()
      Bounds = New RectangleF(Pivot, Bounds.Size)
    End Sub
    Public Overridable Sub ExpireLayout() Implements IGH_Attributes.ExpireLayout
      m_layoutExpired = True
    End Sub
    Public Sub PerformLayout() Implements IGH_Attributes.PerformLayout
      If Not m_layoutExpired Then Return
      m_layoutExpired = False
      Layout()
    End Sub

    Protected Overridable Sub PrepareForRender(canvas As GH_Canvas)
    End Sub
    Protected Overridable Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
    End Sub
    Public Sub RenderToCanvas(canvas As GH_Canvas, channel As GH_CanvasChannel) Implements IGH_Attributes.RenderToCanvas
      PrepareForRender(canvas)
      Render(canvas, canvas.Graphics, channel)
    End Sub

    Public Overridable Function IsPickRegion(pt As PointF) As Boolean Implements IGH_Attributes.IsPickRegion
      Return Bounds.Contains(pt)
    End Function
    Public Overridable Function IsTooltipRegion(pt As PointF) As Boolean Implements IGH_Attributes.IsTooltipRegion
      Return Bounds.Contains(pt)
    End Function
    Public Overridable ReadOnly Property TooltipEnabled As Boolean Implements IGH_Attributes.TooltipEnabled
      Get
        Return True
      End Get
    End Property
    Public Overridable Sub SetupTooltip(canvasPoint As PointF, e As GH_TooltipDisplayEventArgs) Implements IGH_Attributes.SetupTooltip
      e.Icon = Owner.Icon_24x24
      e.Title = Owner.Name
      e.Text = Owner.Description
    End Sub

    ''' <summary>
    ''' A left press starts a drag inside the attributes themselves here; in Grasshopper the base
    ''' attributes ignore mouse events and the canvas drags the selected objects.
    ''' </summary>
    Public Overridable Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseDown
      If e.Button <> MouseButtons.Left Then Return GH_ObjectResponse.Ignore
      m_dragging = True
      m_grab = New SizeF(e.CanvasX - Pivot.X, e.CanvasY - Pivot.Y)
      Return GH_ObjectResponse.Capture
    End Function
    Public Overridable Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseMove
      If Not m_dragging Then Return GH_ObjectResponse.Ignore
      Pivot = e.CanvasLocation - m_grab
      sender.Invalidate()
      Return GH_ObjectResponse.Handled
    End Function
    Public Overridable Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseUp
      If Not m_dragging Then Return GH_ObjectResponse.Ignore
      m_dragging = False
      Return GH_ObjectResponse.Release
    End Function
    Public Overridable Function RespondToMouseDoubleClick(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse Implements IGH_Attributes.RespondToMouseDoubleClick
      Return GH_ObjectResponse.Ignore
    End Function

    Public Overridable Function Write(writer As GH_IWriter) As Boolean Implements IGH_Attributes.Write
      writer.SetDouble("PivotX", Pivot.X)
      writer.SetDouble("PivotY", Pivot.Y)
      Return True
    End Function
    Public Overridable Function Read(reader As GH_IReader) As Boolean Implements IGH_Attributes.Read
      Dim x As Double = Pivot.X, y As Double = Pivot.Y
      reader.TryGetDouble("PivotX", x)
      reader.TryGetDouble("PivotY", y)
      Pivot = New PointF(CSng(x), CSng(y))
      Return True
    End Function
  End Class

End Namespace

Namespace Grasshopper.Kernel.Attributes

  ''' <summary>
  ''' A press inside Bounds within SizingBorders of an edge resizes, never below MinimumSize.
  ''' </summary>
  Public Class GH_ResizableAttributes(Of T As IGH_DocumentObject)
    Inherits GH_Attributes(Of T)

    Private m_sizing As Boolean
    Private m_edges As Padding
    Private m_start As RectangleF
    Private m_startPoint As PointF

    Public Sub New(owner As T)
      MyBase.New(owner)
    End Sub
    ''' <summary>
    ''' Only a lower size limit is enforced here; Grasshopper's resizable attributes also have a
    ''' MaximumSize, which this stub lacks.
    ''' </summary>
    Protected Overridable ReadOnly Property MinimumSize As Size
      Get
        Return New Size(20, 20)
      End Get
    End Property
    Protected Overridable ReadOnly Property SizingBorders As Padding
      Get
        Return New Padding(5)
      End Get
    End Property

    Public Overrides Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      Dim r As RectangleF = Bounds, b As Padding = SizingBorders, p As PointF = e.CanvasLocation
      If e.Button = MouseButtons.Left AndAlso r.Contains(p) Then
        m_edges = New Padding(If(p.X < r.Left + b.Left, 1, 0), If(p.Y < r.Top + b.Top, 1, 0), If(p.X > r.Right - b.Right, 1, 0), If(p.Y > r.Bottom - b.Bottom, 1, 0))
        If m_edges.Horizontal + m_edges.Vertical > 0 Then
          m_sizing = True
          m_start = r
          m_startPoint = p
          Return GH_ObjectResponse.Capture
        End If
      End If
      Return MyBase.RespondToMouseDown(sender, e)
    End Function
    Public Overrides Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      If Not m_sizing Then Return MyBase.RespondToMouseMove(sender, e)
      Dim dx As Single = e.CanvasX - m_startPoint.X, dy As Single = e.CanvasY - m_startPoint.Y
      Dim l As Single = m_start.Left, t As Single = m_start.Top, r As Single = m_start.Right, b As Single = m_start.Bottom
      If m_edges.Left = 1 Then l = Math.Min(l + dx, r - MinimumSize.Width)
      If m_edges.Right = 1 Then r = Math.Max(r + dx, l + MinimumSize.Width)
      If m_edges.Top = 1 Then t = Math.Min(t + dy, b - MinimumSize.Height)
      If m_edges.Bottom = 1 Then b = Math.Max(b + dy, t + MinimumSize.Height)
      Bounds = RectangleF.FromLTRB(l, t, r, b)
      Pivot = Bounds.Location
      sender.Invalidate()
      Return GH_ObjectResponse.Handled
    End Function
    Public Overrides Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      If Not m_sizing Then Return MyBase.RespondToMouseUp(sender, e)
      m_sizing = False
      Return GH_ObjectResponse.Release
    End Function

    Public Overrides Function Write(writer As GH_IWriter) As Boolean
      writer.SetDouble("Width", Bounds.Width)
      writer.SetDouble("Height", Bounds.Height)
      Return MyBase.Write(writer)
    End Function
    Public Overrides Function Read(reader As GH_IReader) As Boolean
      Dim w As Double = Bounds.Width, h As Double = Bounds.Height
      reader.TryGetDouble("Width", w)
      reader.TryGetDouble("Height", h)
      MyBase.Read(reader)
      Bounds = New RectangleF(Pivot, New SizeF(CSng(w), CSng(h)))
      Return True
    End Function
  End Class

  ''' <summary>
  ''' Plain box for host objects: name, value(s), grips as small circles, wires from the sources.
  ''' </summary>
  Public Class GH_BoxAttributes
    Inherits GH_Attributes(Of IGH_DocumentObject)

    Private Shared ReadOnly TitleFont As Font = GH_FontServer.NewFont(GH_FontServer.Standard, FontStyle.Bold)

    Public Sub New(owner As IGH_DocumentObject)
      MyBase.New(owner)
    End Sub

    Private ReadOnly Property Title As String
      Get
        Dim slider As Special.GH_NumberSlider = TryCast(Owner, Special.GH_NumberSlider)
        If slider IsNot Nothing Then Return slider.ImpliedNickName
        Return If(String.IsNullOrWhiteSpace(Owner.NickName), Owner.Name, Owner.NickName)
      End Get
    End Property
    Private ReadOnly Property ValueText As String
      Get
        Dim slider As Special.GH_NumberSlider = TryCast(Owner, Special.GH_NumberSlider)
        If slider IsNot Nothing Then Return slider.Value.ToString("F" & slider.DecimalPlaces)
        Dim param As IGH_Param = TryCast(Owner, IGH_Param)
        If param Is Nothing Then Return String.Empty
        Dim items As List(Of Types.IGH_Goo) = param.VolatileData.AllData(True).ToList()
        Dim s As String = String.Join("; ", items.Take(3).Select(Function(g) g.ToString()))
        Return If(items.Count > 3, s & "; …", If(items.Count = 0, "(empty)", s))
      End Get
    End Property

    Protected Overrides Sub Layout()
      Dim w As Integer = Math.Max(GH_FontServer.StringWidth(Title, TitleFont), GH_FontServer.StringWidth(ValueText, GH_FontServer.Standard))
      If TypeOf Owner Is Special.GH_NumberSlider Then w = Math.Max(w, 140)
      Bounds = New RectangleF(Pivot, New SizeF(Math.Max(w + 16, 80), 36))
    End Sub

    Protected Overrides Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
      Dim r As RectangleF = Bounds
      ' Wires to the sources are drawn in the Groups pass because this stub's channel enum has
      ' only Groups and Objects; Grasshopper draws wires in a separate Wires channel.
      If channel = GH_CanvasChannel.Groups Then
        Dim param As IGH_Param = TryCast(Owner, IGH_Param)
        If param Is Nothing OrElse Not HasInputGrip Then Return
        Using pen As New Pen(Color.FromArgb(120, 0, 0, 0), 2.0F)
          For Each s As IGH_Param In param.Sources
            If s.Attributes Is Nothing Then Continue For
            Dim a As PointF = s.Attributes.OutputGrip, b As PointF = InputGrip
            Dim dx As Single = Math.Max(20.0F, 0.5F * Math.Abs(b.X - a.X))
            graphics.DrawBezier(pen, a, New PointF(a.X + dx, a.Y), New PointF(b.X - dx, b.Y), b)
          Next
        End Using
        Return
      End If
      If channel <> GH_CanvasChannel.Objects Then Return

      graphics.SmoothingMode = SmoothingMode.AntiAlias
      Using fill As New SolidBrush(If(Selected, Color.FromArgb(170, 230, 140), Color.FromArgb(235, 235, 235)))
        graphics.FillRectangle(fill, r)
      End Using
      Using edge As New Pen(If(Selected, Color.DarkGreen, Color.Black), If(Selected, 2.0F, 1.0F))
        graphics.DrawRectangle(edge, r.X, r.Y, r.Width, r.Height)
      End Using
      graphics.DrawString(Title, TitleFont, Brushes.Black, r.X + 6, r.Y + 3)
      Dim slider As Special.GH_NumberSlider = TryCast(Owner, Special.GH_NumberSlider)
      If slider IsNot Nothing Then
        Dim valueWidth As Integer = GH_FontServer.StringWidth(ValueText, GH_FontServer.Standard)
        graphics.DrawString(ValueText, GH_FontServer.Standard, Brushes.Black, r.Right - 6 - valueWidth, r.Y + 3)
        Dim y As Single = r.Bottom - 10, x0 As Single = r.X + 8, x1 As Single = r.Right - 8
        graphics.DrawLine(Pens.Gray, x0, y, x1, y)
        Dim t As Single = If(slider.Maximum > slider.Minimum, CSng((slider.Value - slider.Minimum) / (slider.Maximum - slider.Minimum)), 0.0F)
        Dim x As Single = x0 + t * (x1 - x0)
        graphics.FillRectangle(Brushes.DimGray, x - 3, y - 5, 6, 10)
      Else
        graphics.DrawString(ValueText, GH_FontServer.Standard, Brushes.Black, r.X + 6, r.Y + 19)
      End If
      If HasInputGrip Then DrawGrip(graphics, InputGrip)
      If HasOutputGrip Then DrawGrip(graphics, OutputGrip)
    End Sub
    Private Shared Sub DrawGrip(graphics As Graphics, pt As PointF)
      graphics.FillEllipse(Brushes.White, pt.X - 4, pt.Y - 4, 8, 8)
      graphics.DrawEllipse(Pens.Black, pt.X - 4, pt.Y - 4, 8, 8)
    End Sub
  End Class

End Namespace
