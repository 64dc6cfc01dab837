' Plain stand-in for the host program's API (stubs/Grasshopper); not the real host: only the members the project and its example call.
Imports System.Drawing.Drawing2D
Imports Grasshopper.Kernel
Imports Grasshopper.GUI.Canvas.Interaction

Namespace Grasshopper.GUI

  Public Enum GH_PruderyFilter
    Pure = 0
    Safe = 1
    Adults_only = 2
    Unrestricted = 3
  End Enum

  ''' <summary>
  ''' A mouse event on the canvas; canvas coordinates equal control coordinates.
  ''' </summary>
  Public Class GH_CanvasMouseEvent
    Public Sub New(e As MouseEventArgs)
      WinFormsEventArgs = e
    End Sub
    Public ReadOnly Property WinFormsEventArgs As MouseEventArgs
    Public ReadOnly Property Button As MouseButtons
      Get
        Return WinFormsEventArgs.Button
      End Get
    End Property
    Public ReadOnly Property ControlLocation As Point
      Get
        Return WinFormsEventArgs.Location
      End Get
    End Property
    Public ReadOnly Property CanvasLocation As PointF
      Get
        Return New PointF(CanvasX, CanvasY)
      End Get
    End Property
    Public ReadOnly Property CanvasX As Single
      Get
        Return WinFormsEventArgs.X
      End Get
    End Property
    Public ReadOnly Property CanvasY As Single
      Get
        Return WinFormsEventArgs.Y
      End Get
    End Property
  End Class

  Public Class GH_TooltipDisplayEventArgs
    Inherits EventArgs
    Public Property Icon As Bitmap
    Public Property Title As String
    Public Property Text As String
    Public Property Description As String
  End Class

End Namespace

Namespace Grasshopper.GUI.Canvas

  Public Enum GH_ObjectResponse
    Ignore
    Capture
    Release
    Handled
  End Enum

  ''' <summary>
  ''' Only two channels exist in this stub; Grasshopper's channel enum also has others, among them
  ''' Wires and Overlay.
  ''' </summary>
  Public Enum GH_CanvasChannel
    Groups
    Objects
  End Enum

  Public Class GH_Viewport
    ''' <summary>
    ''' Nothing reads Zoom in this stub, so neither drawing nor mouse coordinates are scaled or
    ''' panned; in Grasshopper the viewport maps control coordinates to canvas coordinates.
    ''' </summary>
    Public Property Zoom As Single = 1.0F
  End Class

  ''' <summary>
  ''' Shows one document: draws its objects through their attributes and routes the mouse to them.
  ''' </summary>
  Public Class GH_Canvas
    Inherits Control

    Private m_document As GH_Document
    Private m_graphics As Graphics
    Private m_captured As IGH_Attributes
    Private WithEvents m_tip As New ToolTip With {.OwnerDraw = True, .UseAnimation = False, .UseFading = False}
    Private m_tipArgs As GH_TooltipDisplayEventArgs
    Private m_pressed As Point
    Private Shared ReadOnly TipTitleFont As New Font(SystemFonts.DefaultFont, FontStyle.Bold)

    Public Sub New()
      DoubleBuffered = True
      SetStyle(ControlStyles.ResizeRedraw Or ControlStyles.Selectable, True)
      BackColor = Color.FromArgb(200, 203, 206)
    End Sub

    Public Event CanvasPostPaintObjects(sender As GH_Canvas)
    Public Property ActiveInteraction As GH_AbstractInteraction
    Public ReadOnly Property Viewport As New GH_Viewport
    ''' <summary>
    ''' The graphics being painted on; Nothing outside painting.
    ''' </summary>
    Public ReadOnly Property Graphics As Graphics
      Get
        Return m_graphics
      End Get
    End Property
    Public Property Document As GH_Document
      Get
        Return m_document
      End Get
      Set(value As GH_Document)
        m_document = value
        m_captured = Nothing
        Invalidate()
      End Set
    End Property

    Protected Overrides Sub OnPaint(e As PaintEventArgs)
      MyBase.OnPaint(e)
      If m_document Is Nothing Then Return
      m_graphics = e.Graphics
      m_graphics.SmoothingMode = SmoothingMode.AntiAlias
      Dim attributes As List(Of IGH_Attributes) = m_document.Objects.Select(Function(o) o.Attributes).Where(Function(a) a IsNot Nothing).ToList()
      attributes.ForEach(Sub(a) a.PerformLayout())
      attributes.ForEach(Sub(a) a.RenderToCanvas(Me, GH_CanvasChannel.Groups))
      attributes.ForEach(Sub(a) a.RenderToCanvas(Me, GH_CanvasChannel.Objects))
      RaiseEvent CanvasPostPaintObjects(Me)
      m_graphics = Nothing
    End Sub

    ''' <summary>
    ''' The topmost object whose attributes pick the point.
    ''' </summary>
    Private Function Pick(pt As PointF) As IGH_DocumentObject
      If m_document Is Nothing Then Return Nothing
      Return m_document.Objects.LastOrDefault(Function(o) o.Attributes IsNot Nothing AndAlso o.Attributes.IsPickRegion(pt))
    End Function
    Private Sub Interact(response As GH_ObjectResponse)
      If response = GH_ObjectResponse.Release Then ActiveInteraction = Nothing
      Invalidate()
    End Sub

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
      MyBase.OnMouseDown(e)
      Focus()
      HideTooltip()
      m_pressed = e.Location
      Dim ce As New GH_CanvasMouseEvent(e)
      If ActiveInteraction IsNot Nothing Then
        Interact(ActiveInteraction.RespondToMouseDown(Me, ce))
        Return
      End If
      Dim obj As IGH_DocumentObject = Pick(ce.CanvasLocation)
      If e.Button = MouseButtons.Left Then
        Dim shift As Boolean = (ModifierKeys And Keys.Shift) = Keys.Shift
        If obj Is Nothing OrElse Not shift Then m_document?.Objects.ForEach(Sub(o) If o.Attributes IsNot Nothing Then o.Attributes.Selected = False)
        If obj IsNot Nothing Then obj.Attributes.Selected = True
      End If
      If obj IsNot Nothing Then
        Select Case obj.Attributes.RespondToMouseDown(Me, ce)
          Case GH_ObjectResponse.Capture
            m_captured = obj.Attributes
          Case GH_ObjectResponse.Ignore
            If e.Button = MouseButtons.Right Then
              Dim menu As New ToolStripDropDownMenu
              obj.AppendAdditionalMenuItems(menu)
              If menu.Items.Count > 0 Then menu.Show(Me, e.Location)
            End If
        End Select
      End If
      Invalidate()
    End Sub
    Protected Overrides Sub OnMouseMove(e As MouseEventArgs)
      MyBase.OnMouseMove(e)
      Dim ce As New GH_CanvasMouseEvent(e)
      If ActiveInteraction IsNot Nothing Then
        Interact(ActiveInteraction.RespondToMouseMove(Me, ce))
      ElseIf m_captured IsNot Nothing Then
        If m_captured.RespondToMouseMove(Me, ce) = GH_ObjectResponse.Release Then m_captured = Nothing
        Invalidate()
      ElseIf e.Button = MouseButtons.None AndAlso e.Location <> m_pressed Then
        UpdateTooltip(ce.CanvasLocation)
      End If
    End Sub
    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
      MyBase.OnMouseUp(e)
      Dim ce As New GH_CanvasMouseEvent(e)
      If ActiveInteraction IsNot Nothing Then
        Interact(ActiveInteraction.RespondToMouseUp(Me, ce))
      ElseIf m_captured IsNot Nothing Then
        m_captured.RespondToMouseUp(Me, ce)
        m_captured = Nothing
        Invalidate()
      End If
    End Sub
    ''' <summary>
    ''' Goes to the object under the pointer; on empty canvas it opens the insert box.
    ''' </summary>
    Protected Overrides Sub OnMouseDoubleClick(e As MouseEventArgs)
      MyBase.OnMouseDoubleClick(e)
      m_captured = Nothing
      If ActiveInteraction IsNot Nothing OrElse m_document Is Nothing Then Return
      Dim ce As New GH_CanvasMouseEvent(e)
      Dim obj As IGH_DocumentObject = Pick(ce.CanvasLocation)
      If obj IsNot Nothing Then
        obj.Attributes.RespondToMouseDoubleClick(Me, ce)
        Invalidate()
      ElseIf e.Button = MouseButtons.Left Then
        ShowInsertBox(e.Location)
      End If
    End Sub

#Region "Insert box"

    Private Sub ShowInsertBox(location As Point)
      Dim box As New TextBox With {.Location = location, .Width = 200}
      Controls.Add(box)
      box.Focus()
      AddHandler box.KeyDown,
        Sub(sender As Object, k As KeyEventArgs)
          If k.KeyCode = Keys.Enter Then
            k.SuppressKeyPress = True
            Dim text As String = box.Text
            CloseInsertBox(box)
            InsertObject(text, location)
          ElseIf k.KeyCode = Keys.Escape Then
            CloseInsertBox(box)
          End If
        End Sub
      AddHandler box.LostFocus, Sub() CloseInsertBox(box)
    End Sub
    Private Sub CloseInsertBox(box As TextBox)
      If box.Parent Is Nothing Then Return
      Controls.Remove(box)
      BeginInvoke(New Action(AddressOf box.Dispose))
      Focus()
    End Sub
    ''' <summary>
    ''' Creates the document object type whose Name matches the text before "=" (any case) at the
    ''' location; the text after "=" goes to SetInitCode. Answers Nothing when no type matches.
    ''' </summary>
    Public Function InsertObject(text As String, location As PointF) As IGH_DocumentObject
      If m_document Is Nothing Then Return Nothing
      Dim parts As String() = text.Split(New Char() {"="c}, 2)
      For Each t As Type In AppDomain.CurrentDomain.GetAssemblies().SelectMany(AddressOf ExportedTypes)
        If t.IsAbstract OrElse t.ContainsGenericParameters OrElse Not GetType(IGH_DocumentObject).IsAssignableFrom(t) OrElse t.GetConstructor(Type.EmptyTypes) Is Nothing Then Continue For
        Dim obj As IGH_DocumentObject = DirectCast(Activator.CreateInstance(t), IGH_DocumentObject)
        If Not String.Equals(obj.Name, parts(0).Trim(), StringComparison.OrdinalIgnoreCase) Then Continue For
        If parts.Length > 1 Then TryCast(obj, IGH_InitCodeAware)?.SetInitCode(parts(1).Trim())
        m_document.AddObject(obj, False)
        obj.Attributes.Pivot = location
        obj.ExpireSolution(True)
        Return obj
      Next
      Return Nothing
    End Function
    Private Shared Function ExportedTypes(a As Reflection.Assembly) As IEnumerable(Of Type)
      Try
        Return a.GetExportedTypes()
      Catch
        Return Type.EmptyTypes
      End Try
    End Function

#End Region

#Region "Tooltip"

    Private Sub UpdateTooltip(pt As PointF)
      Dim a As IGH_Attributes = Pick(pt)?.Attributes
      If a Is Nothing OrElse Not a.TooltipEnabled OrElse Not a.IsTooltipRegion(pt) Then
        HideTooltip()
        Return
      End If
      Dim args As New GH_TooltipDisplayEventArgs
      a.SetupTooltip(pt, args)
      If String.IsNullOrEmpty(args.Title) AndAlso String.IsNullOrEmpty(args.Text) Then
        HideTooltip()
      ElseIf m_tipArgs Is Nothing OrElse m_tipArgs.Title <> args.Title OrElse m_tipArgs.Text <> args.Text Then
        m_tipArgs = args
        m_tip.Show(If(String.IsNullOrEmpty(args.Title), args.Text, args.Title), Me, New Point(CInt(pt.X) + 16, CInt(pt.Y) + 20))
      End If
    End Sub
    Private Sub HideTooltip()
      If m_tipArgs Is Nothing Then Return
      m_tipArgs = Nothing
      m_tip.Hide(Me)
    End Sub
    Private Sub m_tip_Popup(sender As Object, e As PopupEventArgs) Handles m_tip.Popup
      If m_tipArgs Is Nothing Then Return
      Using g As Graphics = CreateGraphics()
        e.ToolTipSize = PaintTooltip(g, False)
      End Using
    End Sub
    Private Sub m_tip_Draw(sender As Object, e As DrawToolTipEventArgs) Handles m_tip.Draw
      e.Graphics.FillRectangle(SystemBrushes.Info, e.Bounds)
      e.Graphics.DrawRectangle(Pens.DimGray, 0, 0, e.Bounds.Width - 1, e.Bounds.Height - 1)
      If m_tipArgs IsNot Nothing Then PaintTooltip(e.Graphics, True)
    End Sub
    ''' <summary>
    ''' Icon on the left; bold title, text and description below one another, wrapped.
    ''' </summary>
    Private Function PaintTooltip(g As Graphics, paint As Boolean) As Size
      Dim a As GH_TooltipDisplayEventArgs = m_tipArgs
      Dim x As Single = If(a.Icon Is Nothing, 6.0F, 36.0F), y As Single = 6.0F, w As Single = 0.0F
      If paint AndAlso a.Icon IsNot Nothing Then g.DrawImage(a.Icon, 6, 6, 24, 24)
      For Each part As Tuple(Of String, Font) In {Tuple.Create(a.Title, TipTitleFont), Tuple.Create(a.Text, Font), Tuple.Create(a.Description, Font)}
        If String.IsNullOrEmpty(part.Item1) Then Continue For
        Dim size As SizeF = g.MeasureString(part.Item1, part.Item2, 340)
        If paint Then g.DrawString(part.Item1, part.Item2, Brushes.Black, New RectangleF(x, y, size.Width + 1, size.Height + 1))
        y += size.Height + 4
        w = Math.Max(w, size.Width)
      Next
      Return New Size(CInt(x + w + 8), CInt(Math.Max(y + 2, 36)))
    End Function

#End Region

  End Class

End Namespace

Namespace Grasshopper.GUI.Canvas.Interaction

  ''' <summary>
  ''' A gesture that takes every mouse event of the canvas until it answers Release.
  ''' </summary>
  Public MustInherit Class GH_AbstractInteraction
    Public Sub New(canvas As GH_Canvas, mouseEvent As GH_CanvasMouseEvent)
      Me.Canvas = canvas
    End Sub
    Protected ReadOnly Property Canvas As GH_Canvas
    Public Overridable Function RespondToMouseDown(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      Return GH_ObjectResponse.Ignore
    End Function
    Public Overridable Function RespondToMouseMove(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      Return GH_ObjectResponse.Ignore
    End Function
    Public Overridable Function RespondToMouseUp(sender As GH_Canvas, e As GH_CanvasMouseEvent) As GH_ObjectResponse
      Return GH_ObjectResponse.Release
    End Function
  End Class

End Namespace
