' Draws a canvas object that links a set of number sliders (the genome) and one fitness object to
' its owner, and handles the mouse input for it. Layout places a fixed 100 by 40 body at the
' pivot. The genome, fitness and icon boxes and both grips are computed from that body, and the
' tooltip, mouse and paint code all read them. A left drag near a grip hands control to a linker
' interaction. A right click on the genome box opens a menu that rewrites Owner.Inputs; while that
' menu is open, a canvas paint hook outlines the hovered slider. Painting uses a capsule cached
' until ExpireLayout, plus wires and boxes drawn with pens and brushes shared by all instances.
Imports System
Imports System.Collections.Generic
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms

Imports Grasshopper
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel
Imports Grasshopper.Kernel.Parameters

''' <summary>
''' Owner supplies Inputs, a list of slider Guids, and Output, the fitness object's Guid; this class
''' draws both and edits Inputs.
''' </summary>
Public Class GalapagosObjectAttributes : Inherits Kernel.GH_Attributes(Of GalapagosObject)

    Public Sub New(ByVal owner As GalapagosObject)
        MyBase.New(owner)

    End Sub

    ''' <summary>
    ''' Both grips return False so the base class draws no standard grips; the genome and fitness
    ''' grips are custom points drawn on the capsule and hit-tested in RespondToMouseDown.
    ''' </summary>
    Public Overrides ReadOnly Property HasInputGrip As Boolean
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property HasOutputGrip As Boolean
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Visible body rectangle; every box and grip below is derived from it, so they are only
    ''' meaningful after Layout has run.
    ''' </summary>
    Private m_objectBounds As RectangleF

    Protected Overrides Sub Layout()

        ' With the pivot at (0,0) the body spans (0,0) to (100,40) and Bounds spans (-10,-10) to
        ' (110,50); the 10-unit margin keeps the grips on the left and bottom edges inside the
        ' pick and repaint area.
        m_objectBounds = New RectangleF(Pivot.X, Pivot.Y, 100.0F, 40.0F)

        Dim bnds As RectangleF = m_objectBounds
        bnds.Inflate(10, 10)
        Me.Bounds = bnds

    End Sub
    ''' <summary>
    ''' Dropping the capsule makes PrepareForRender rebuild it from the current body on the next
    ''' paint, so a moved object is not drawn at its old place.
    ''' </summary>
    Public Overrides Sub ExpireLayout()
        MyBase.ExpireLayout()
        If (Not (m_capsule Is Nothing)) Then
            m_capsule.Dispose() : m_capsule = Nothing
        End If
    End Sub
    Public Overrides Function IsPickRegion(pt As System.Drawing.PointF) As Boolean
        Return Me.Bounds.Contains(pt)
    End Function

    ''' <summary>
    ''' Written by IsTooltipRegion and read by SetupTooltip, so the tooltip content relies on the
    ''' region test running first for the same point.
    ''' </summary>
    Private m_ttip_mode As GP_TooltipMode = GP_TooltipMode.none
    Public Overrides Function IsTooltipRegion(pt As PointF) As Boolean

        ' Reset first so a mode left over from an earlier hover cannot leak into this tooltip. The
        ' three boxes do not overlap, because RectangleF.Contains excludes the right and bottom
        ' edges. The margin ring and the 5-unit strip left of GeneBox match none of them.
        Me.m_ttip_mode = GP_TooltipMode.none

        If GeneBox.Contains(pt) Then
            Me.m_ttip_mode = GP_TooltipMode.genes
            Return True
        End If

        If GalapagosBox.Contains(pt) Then
            Me.m_ttip_mode = GP_TooltipMode.galapagos
            Return True
        End If

        If FitnessBox.Contains(pt) Then
            Me.m_ttip_mode = GP_TooltipMode.fitness
            Return True
        End If

        Return False

    End Function
    Public Overrides ReadOnly Property TooltipEnabled As Boolean
        Get
            Return True
        End Get
    End Property
    Public Overrides Sub SetupTooltip(canvasPoint As PointF, e As GH_TooltipDisplayEventArgs)
        ' VB Select Case does not fall through, so the empty none branch leaves the tooltip unset,
        ' while galapagos mode reaches Case Else.
        Select Case Me.m_ttip_mode
            Case GP_TooltipMode.genes
                e.Icon = My.Resources.Chromosome_24x24
                e.Title = "Galapagos Genetic Input"
                e.Text = "Define all the sliders that are part of the Genome."
                e.Description = "Galapagos can operate on any number of Slider objects. You'll have assign certain sliders to " & _
                                "the Galapagos object for them to become part of the 'Genome'. It is best if you can limit the slider " & _
                                "range as much as possible, as this reduces the size of the search space." & _
                                Environment.NewLine & Environment.NewLine & _
                                "You can reference sliders in the same way you can make connections to regular Grasshopper parameters."
            Case GP_TooltipMode.fitness
                e.Icon = My.Resources.Fitness_24x24
                e.Title = "Galapagos Fitness Input"
                e.Text = "Define the numbers that represent the fitness."
                e.Description = "Galapagos requires a single Parameter which provides a fitness value. As Galapagos runs, it will " & _
                                "attempt to maximize or minimize this fitness. If the parameter contains multiple values, the average " & _
                                "will be used. Fitness parameters need not be number parameters. You can use any data type that can be " & _
                                "auto-converted into a number." & Environment.NewLine & Environment.NewLine & _
                                "You can reference a fitness parameter in the same way you can make connections to regular Grasshopper parameters. " & _
                                "Both floating and output parameters are allowed."
            Case GP_TooltipMode.none
            Case Else
                e.Icon = My.Resources.Galapagos_24x24
                e.Title = "Galapagos Evolutionary Solver"
                e.Text = "Double click to open the Galapagos editor."
                e.Description = String.Empty
        End Select
    End Sub

    ''' <summary>
    ''' Top-left row, 50 by 20, inset 5 from the body's left edge; with the pivot at (0,0) it is
    ''' (5,0,50,20).
    ''' </summary>
    Public ReadOnly Property GeneBox As RectangleF
        Get
            Dim bnds As RectangleF = Me.m_objectBounds
            bnds.X += 5
            bnds.Width = 50.0F
            bnds.Height = 20.0F
            Return bnds
        End Get

    End Property
    ''' <summary>
    ''' Same size, directly under GeneBox: (5,20,50,20) for a pivot at (0,0), filling the body's
    ''' lower half.
    ''' </summary>
    Public ReadOnly Property FitnessBox As RectangleF
        Get
            Dim bnds As RectangleF = Me.GeneBox
            bnds.Y = bnds.Bottom
            Return bnds
        End Get
    End Property
    ''' <summary>
    ''' Everything right of x+55 over the full height: (55,0,45,40) for a pivot at (0,0), used for
    ''' the icon.
    ''' </summary>
    Public ReadOnly Property GalapagosBox As RectangleF
        Get
            Dim bnds As RectangleF = Me.m_objectBounds
            bnds.X += 55
            bnds.Width -= 55
            Return bnds
        End Get
    End Property

    ''' <summary>
    ''' On the body's left edge at the genome row's vertical centre, (0,10) for a pivot at (0,0).
    ''' </summary>
    Public ReadOnly Property GeneGrip As PointF
        Get
            Dim box As RectangleF = Me.GeneBox
            Return New PointF(Me.m_objectBounds.X, box.Y + 0.5F * box.Height)
        End Get
    End Property
    ''' <summary>
    ''' On the body's bottom edge below the fitness box centre, (30,40) for a pivot at (0,0).
    ''' </summary>
    Public ReadOnly Property FitnessGrip As PointF
        Get
            Dim box As RectangleF = Me.FitnessBox
            Return New PointF(box.X + 0.5F * box.Width, Me.m_objectBounds.Bottom)
        End Get
    End Property

    ''' <summary>
    ''' A left press within 10 units of a grip makes a linker the canvas's ActiveInteraction and
    ''' consumes the event. The grips are about 42 units apart, so the two hit circles never overlap
    ''' and the test order does not matter.
    ''' </summary>
    Public Overrides Function RespondToMouseDown(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
    'Find out if we've clicked the output grip
        If (e.Button = MouseButtons.Left) Then

        If (GH_GraphicsUtil.Distance(e.CanvasLocation, Me.GeneGrip) <= 10) Then

            'start dragging a wire from here.
            Dim linker As New GalapagosGenomeLinker(sender, e, Me.Owner)
            sender.ActiveInteraction = linker
            Return GH_ObjectResponse.Handled

        End If

        If (GH_GraphicsUtil.Distance(e.CanvasLocation, Me.FitnessGrip) <= 10) Then

            'start dragging a wire from here
            Dim linker As New GalapagosFitnessLinker(sender, e, Me.Owner)
            sender.ActiveInteraction = linker
            Return GH_ObjectResponse.Handled

        End If

        End If

        If (e.Button = MouseButtons.Right) Then

        'try show menu
        If (Me.GeneBox.Contains(e.CanvasLocation)) Then
            Me.ShowGenomeMenu(e.ControlLocation)
            Return GH_ObjectResponse.Handled
        End If

        End If

        ' All other presses go to the base class, which keeps the default selecting and dragging.
        Return MyBase.RespondToMouseDown(sender, e)

    End Function
    Public Overrides Function RespondToMouseDoubleClick(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse

        ' Only the body opens the editor; a double click in the 10-unit margin falls through to
        ' the base.
        If Me.m_objectBounds.Contains(e.CanvasLocation) Then
            Me.Owner.DisplayEditor()
            Return GH_ObjectResponse.Handled
        Else
            Return MyBase.RespondToMouseDoubleClick(sender, e)
        End If

    End Function

#Region "Context Menu"

    ''' <summary>
    ''' Instance Guid of the slider whose Remove entry is hovered. Guid.Empty means no highlight,
    ''' and the paint hook then returns at once.
    ''' </summary>
    Private m_highlight As Guid = Guid.Empty
    ''' <summary>
    ''' Counts the document's sliders by comparing ComponentGuid with the slider type's Guid. Both
    ''' counts stay 0 when the owner has no document. The results only enable or disable the two
    ''' link items.
    ''' </summary>
    Private Sub SliderStatistics(ByRef sliderCount As Integer, ByRef sliderCountSelected As Integer)

        sliderCount = 0
        sliderCountSelected = 0

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then
            Return
        End If

        For Each obj As IGH_DocumentObject In doc.Objects
            If (obj.ComponentGuid <> Special.GH_NumberSlider.SliderGuid) Then
                Continue For
            End If

            sliderCount += 1
            If (obj.Attributes.Selected) Then
                sliderCountSelected += 1
            End If
        Next

    End Sub
    ''' <summary>
    ''' Builds a new menu on every right click. The Closing handler is attached before the menu is
    ''' shown so the paint hook added after Show always has a matching removal.
    ''' </summary>
    Private Sub ShowGenomeMenu(pt As Point)

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then
            Return
        End If

        Dim menu As New ToolStripDropDownMenu
        menu.ShowItemToolTips = True
        menu.ShowImageMargin = True
        AddHandler menu.Closing, AddressOf Me.Menu_GeneMenuClosing

        Dim allSliders As Integer
        Dim selSliders As Integer
        Me.SliderStatistics(allSliders, selSliders)

        ' The last argument is the enabled state, so "All Sliders" is disabled when the document
        ' has no slider and "Selected Sliders" when none is selected.
        Dim item_all As ToolStripMenuItem = Kernel.GH_DocumentObject.Menu_AppendItem(menu, "All Sliders", AddressOf Me.Menu_AllSliders, allSliders > 0)
        Dim item_sel As ToolStripMenuItem = Kernel.GH_DocumentObject.Menu_AppendItem(menu, "Selected Sliders", AddressOf Me.Menu_SelectedSliders, selSliders > 0)

        item_all.ToolTipText = "Create a link to all the Number Slider objects in the document"
        item_sel.ToolTipText = "Create a link to all the selected Number Slider objects in the document"

        Kernel.GH_DocumentObject.Menu_AppendSeparator(menu)

        ' The parent "Remove Slider" item has no handler and serves only to hold the per-slider
        ' entries and "Remove All".
        Dim item_remove As ToolStripMenuItem = Kernel.GH_DocumentObject.Menu_AppendItem(menu, "Remove Slider")
        Dim item_clear As ToolStripMenuItem = Kernel.GH_DocumentObject.Menu_AppendItem(item_remove.DropDown, "Remove All", AddressOf Me.Menu_RemoveAll)
        item_clear.ToolTipText = "Remove all gene associations"
        ' "Remove All" is disabled when Inputs is empty; the parent item stays enabled either way.
        If (Owner.Inputs.Count = 0) Then item_clear.Enabled = False

        For i As Integer = 0 To Owner.Inputs.Count - 1

            Dim id As Guid = Owner.Inputs.Item(i)
            ' An input whose Guid is no longer found gets no entry, though it stays in Inputs
            ' until "Remove All" or a relink clears it.
            Dim obj As IGH_DocumentObject = doc.FindObject(id, True)

            If (Not (obj Is Nothing)) Then

                Dim name As String = obj.NickName
                If (TypeOf obj Is Special.GH_NumberSlider) Then
                    ' Sliders are listed by their ImpliedNickName; other objects use their plain
                    ' NickName.
                    name = DirectCast(obj, Special.GH_NumberSlider).ImpliedNickName
                End If

                Dim item As ToolStripMenuItem = Kernel.GH_DocumentObject.Menu_AppendItem(item_remove.DropDown, name, AddressOf Me.Menu_RemoveSlider)
                ' The Guid kept in Tag is what the remove and hover handlers read back to know
                ' which input the entry stands for.
                item.Tag = id
                AddHandler item.MouseEnter, AddressOf Me.Menu_RemoveSliderMouseEnter
                AddHandler item.MouseLeave, AddressOf Me.Menu_RemoveSliderMouseLeave

            End If

        Next

        menu.Show(Instances.ActiveCanvas, pt)
        ' Hooked after Show and unhooked in Menu_GeneMenuClosing, so the highlight is painted only
        ' while this menu is open.
        AddHandler Instances.ActiveCanvas.CanvasPostPaintObjects, AddressOf Menu_CanvasPaintSliderHighlight

    End Sub
    ''' <summary>
    ''' Replaces the gene list instead of appending to it. The undo record is taken before Inputs is
    ''' cleared so undo restores the earlier list. Sliders are picked by a type test.
    ''' </summary>
    Private Sub Menu_AllSliders(sender As Object, e As EventArgs)

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then
            Return
        End If

        Owner.RecordUndoEvent("Galapagos Gene change")

        Owner.Inputs.Clear()
        For Each obj As IGH_DocumentObject In doc.Objects
            If (obj Is Nothing) Then Continue For
            If (TypeOf obj Is Special.GH_NumberSlider = False) Then Continue For

            Owner.Inputs.Add(obj.InstanceGuid)
        Next

        ' Expiring the layout drops the capsule and the invalidate repaints the canvas, so the
        ' wires show the new list at once.
        ExpireLayout()
        Instances.InvalidateCanvas()

    End Sub
    ''' <summary>
    ''' Same replacement as Menu_AllSliders, limited to selected sliders. If the selection changed
    ''' after the menu opened and none is left, Inputs ends up empty.
    ''' </summary>
    Private Sub Menu_SelectedSliders(sender As Object, e As EventArgs)

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then
            Return
        End If

        Owner.RecordUndoEvent("Galapagos Gene change")

        Owner.Inputs.Clear()
        For Each obj As IGH_DocumentObject In doc.Objects
            If (obj Is Nothing) Then Continue For
            If (Not (obj.Attributes.Selected)) Then Continue For
            If (TypeOf obj Is Special.GH_NumberSlider = False) Then Continue For

            Owner.Inputs.Add(obj.InstanceGuid)
        Next
        
        ExpireLayout()
        Instances.InvalidateCanvas()

    End Sub
    ''' <summary>
    ''' Reads the Guid back from the clicked entry's Tag and removes it from Inputs, recording undo
    ''' first.
    ''' </summary>
    Private Sub Menu_RemoveSlider(sender As Object, e As EventArgs)

        Dim item As ToolStripMenuItem = TryCast(sender, ToolStripMenuItem)
        If (item Is Nothing) Then
            Return
        End If

        Owner.RecordUndoEvent("Galapagos Gene change")

        Owner.Inputs.Remove(CType(item.Tag, Guid))

        ExpireLayout()
        Instances.InvalidateCanvas()

    End Sub
    ''' <summary>
    ''' Clears every gene link, including Guids whose objects are gone and therefore had no menu
    ''' entry.
    ''' </summary>
    Private Sub Menu_RemoveAll(sender As Object, e As EventArgs)

        Me.Owner.RecordUndoEvent("Galapagos Gene change")

        Owner.Inputs.Clear()

        ExpireLayout()
        Instances.InvalidateCanvas()

    End Sub
    Private Sub Menu_RemoveSliderMouseEnter(sender As Object, e As EventArgs)

        ' Sets the highlight target and forces a repaint so Menu_CanvasPaintSliderHighlight
        ' outlines the slider under the hovered entry.
        m_highlight = CType(DirectCast(sender, ToolStripMenuItem).Tag, Guid)
        Instances.InvalidateCanvas()

    End Sub
    Private Sub Menu_RemoveSliderMouseLeave(sender As Object, e As EventArgs)

        ' Clearing to Guid.Empty makes the next paint skip the outline.
        m_highlight = Guid.Empty
        Instances.InvalidateCanvas()

    End Sub
    Private Sub Menu_GeneMenuClosing(sender As Object, e As EventArgs)

        ' Cleared before unhooking so no later paint can outline a slider after the menu is gone.
        m_highlight = Guid.Empty
        ' The handler unhooks itself and the canvas highlight hook, so each menu gets exactly one
        ' Closing callback and no paint handler outlives its menu.
        RemoveHandler DirectCast(sender, ToolStripDropDownMenu).Closing, AddressOf Menu_GeneMenuClosing
        RemoveHandler Instances.ActiveCanvas.CanvasPostPaintObjects, AddressOf Menu_CanvasPaintSliderHighlight
        ' Repaint after unhooking to erase the outline that was last drawn.
        Instances.InvalidateCanvas()

    End Sub
    ''' <summary>
    ''' Runs after the canvas paints its objects, so the frame is drawn over the slider, 3 units
    ''' outside its bounds and 3 pixels wide. It returns early when nothing is hovered, there is no
    ''' document, or the Guid is not found.
    ''' </summary>
    Private Sub Menu_CanvasPaintSliderHighlight(sender As GH_Canvas)

        If (m_highlight = Guid.Empty) Then
            Return
        End If

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then
            Return
        End If

        Dim obj As IGH_DocumentObject = doc.FindObject(m_highlight, True)
        If (obj Is Nothing) Then Return

        Dim bnds As Rectangle = GH_Convert.ToRectangle(obj.Attributes.Bounds)
        bnds.Inflate(3, 3)

        ' A new pen is made on every paint and disposed straight after drawing.
        Dim pen As Pen = New Pen(Color.DarkRed, 3)
        sender.Graphics.DrawRectangle(pen, bnds)
        pen.Dispose()

    End Sub

#End Region

#Region "Rendering"

    ''' <summary>
    ''' Built once per layout by PrepareForRender and disposed by ExpireLayout; Nothing means it
    ''' must be rebuilt.
    ''' </summary>
    Private m_capsule As GH_Capsule
    Protected Overrides Sub PrepareForRender(canvas As GH_Canvas)

        ' The early return reuses the cached capsule on every paint until the layout expires.
        If (Not (m_capsule Is Nothing)) Then Return

        m_capsule = GH_Capsule.CreateCapsule(Me.m_objectBounds, GH_Palette.White, 3, 6)
        m_capsule.SetJaggedEdges(False, True)
        m_capsule.Font = Kernel.GH_FontServer.LargeAdjusted
        m_capsule.TextOrientation = GH_Orientation.lt_rb

        ' The grips use the same GeneGrip and FitnessGrip points that RespondToMouseDown tests, so
        ' the drawn grips match where a drag starts.
        m_capsule.AddInputGrip(Me.GeneGrip.Y)
        m_capsule.AddInputGrip(Me.FitnessGrip.X, Me.FitnessGrip.Y)

    End Sub

    Protected Overrides Sub Render(canvas As GH_Canvas, graphics As Graphics, channel As GH_CanvasChannel)
        ' Boxes and wires are drawn in the Groups channel, which is painted before Objects, so
        ' they sit behind the capsule; the remote boxes appear only while this object is selected.
        If (channel = GH_CanvasChannel.Groups) Then

            If (Me.Selected) Then
                Me.RenderRemoteBoxes(graphics)
            End If
            Me.RenderWires(graphics)

        End If

        If (channel <> GH_CanvasChannel.Objects) Then Return
        ' Skips drawing the body when no capsule has been prepared since the last ExpireLayout.
        If (m_capsule Is Nothing) Then Return

        m_capsule.Render(graphics, Me.Selected, False, False)

        ' Labels are drawn vertically centred on one line, with an ellipsis if they exceed their
        ' 50-unit box.
        Dim format As New StringFormat
        format.Alignment = StringAlignment.Near
        format.LineAlignment = StringAlignment.Center
        format.Trimming = StringTrimming.EllipsisCharacter
        format.FormatFlags = StringFormatFlags.NoWrap

        graphics.DrawString("Genome", Kernel.GH_FontServer.StandardAdjusted, Brushes.Black, Me.GeneBox, format)
        graphics.DrawString("Fitness", Kernel.GH_FontServer.StandardAdjusted, Brushes.Black, Me.FitnessBox, format)

        Dim galB As RectangleF = Me.GalapagosBox
        ' Centres the 24-pixel icon in GalapagosBox: for (55,0,45,40) the centre floors to
        ' (77,20), so the icon sits at (65,8).
        Dim cx As Integer = Convert.ToInt32(Math.Floor(0.5F * (galB.Left + galB.Right)))
        Dim cy As Integer = Convert.ToInt32(Math.Floor(0.5F * (galB.Top + galB.Bottom)))
        graphics.DrawImage(Me.Owner.Icon_24x24, New Rectangle(cx - 12, cy - 12, 24, 24))

    End Sub

    ''' <summary>
    ''' Shades the fitness object with the target colours and each gene object with the source
    ''' colours, 3 units outside their bounds.
    ''' </summary>
    Private Sub RenderRemoteBoxes(G As Graphics)

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then Return

        RenderRemoteBox(G, doc, Owner.Output, TargetBoxFill, TargetBoxEdge)

        For Each id As Guid In Owner.Inputs
            RenderRemoteBox(G, doc, id, SourceBoxFill, SourceBoxEdge)
        Next

    End Sub
    Private Sub RenderRemoteBox(G As Graphics, doc As GH_Document, id As Guid, fill As Brush, edge As Pen)

        Dim obj As IGH_DocumentObject = doc.FindObject(id, False)
        If (obj Is Nothing) Then Return

        Dim bnds As Rectangle = GH_Convert.ToRectangle(obj.Attributes.Bounds)
        bnds.Inflate(3, 3)

        G.FillRectangle(fill, bnds)
        G.DrawRectangle(edge, bnds)

    End Sub
    ''' <summary>
    ''' A selected object draws thick opaque wires with arrow caps; otherwise thin translucent wires
    ''' with round anchors are used.
    ''' </summary>
    Private Sub RenderWires(G As Graphics)

        Dim doc As GH_Document = Owner.OnPingDocument
        If (doc Is Nothing) Then Return

        If (Me.Selected) Then

            RenderTargetWire(G, doc, Owner.Output, Me.FitnessGrip, TargetWire_Thick)
            For Each sourceId As Guid In Owner.Inputs
                RenderWire(G, doc, sourceId, Me.GeneGrip, SourceWire_Thick)
            Next

        Else

            RenderTargetWire(G, doc, Owner.Output, Me.FitnessGrip, TargetWire_Thin)
            For Each sourceId As Guid In Owner.Inputs
                RenderWire(G, doc, sourceId, Me.GeneGrip, SourceWire_Thin)
            Next

        End If

    End Sub
    Private Sub RenderWire(G As Graphics, doc As GH_Document, id As Guid, grip As PointF, edge As Pen)

        Dim obj As IGH_DocumentObject = doc.FindObject(id, True)
        If (obj Is Nothing) Then Return

        Dim bnds As Rectangle = GH_Convert.ToRectangle(obj.Attributes.Bounds)
        ' When selected, the wire end moves 5 units out, just past the 3-unit remote box, so the
        ' arrow is not hidden under the box outline.
        If (Selected) Then bnds.Inflate(5, 5)
        Dim path As GraphicsPath = SourceWirePath(grip, bnds)
        G.DrawPath(edge, path)

    End Sub
    Private Sub RenderTargetWire(G As Graphics, doc As GH_Document, id As Guid, grip As PointF, edge As Pen)

        Dim obj As IGH_DocumentObject = doc.FindObject(id, False)
        If (obj Is Nothing) Then Return

        Dim bnds As Rectangle = GH_Convert.ToRectangle(obj.Attributes.Bounds)
        If (Selected) Then bnds.Inflate(5, 5)
        Dim path As GraphicsPath = Nothing
        ' A top-level target gets a wire into its top centre. A non-top-level target gets a wire
        ' into the midpoint of its right edge.
        If (obj.Attributes.IsTopLevel) Then
            path = FloatingTargetWirePath(grip, bnds)
        Else
            path = LinkedTargetWirePath(grip, bnds)
        End If
        G.DrawPath(edge, path)

    End Sub

    ''' <summary>
    ''' Both end handles sit on the end point, so the curve comes straight into the box's closest
    ''' point. For an anchor at (0,10) and a box (-200,0,100,20), the end is (-100,10), dX is 100
    ''' and the first handle is (-50,10).
    ''' </summary>
    Public Shared Function SourceWirePath(anchor As PointF, target As RectangleF) As GraphicsPath

        Dim pS As PointF = GH_GraphicsUtil.BoxClosestPoint(anchor, target)
        Dim dX As Single = GH_GraphicsUtil.Distance(anchor, pS)

        Dim pth As New GraphicsPath
        pth.AddBezier(anchor, New PointF(anchor.X - 0.5F * dX, anchor.Y), _
                              pS, pS)
        Return pth

    End Function
    ''' <summary>
    ''' Vertical handles leave the grip downward and enter the top centre from above. For an anchor
    ''' at (30,40) and a target (0,100,60,20), the end is (30,100), dY is 60 and both handles are
    ''' (30,70). The floor of 5 keeps a visible bend when the grip and target are level.
    ''' </summary>
    Public Shared Function FloatingTargetWirePath(anchor As PointF, target As RectangleF) As GraphicsPath

        Dim pE As PointF = New PointF(target.X + 0.5F * target.Width, target.Top)
        Dim dY As Single = Math.Abs(anchor.Y - pE.Y)
        If (dY < 5.0) Then
            dY = 5.0F
        End If

        Dim pth As New GraphicsPath
        pth.AddBezier(anchor, New PointF(anchor.X, CSng(anchor.Y + 0.5 * dY)), _
                              New PointF(pE.X, CSng(pE.Y - 0.5 * dY)), pE)
        Return pth

    End Function
    ''' <summary>
    ''' The second handle lies dY/2 to the right of the right-edge midpoint, so the wire comes in
    ''' horizontally from the right side.
    ''' </summary>
    Public Shared Function LinkedTargetWirePath(anchor As PointF, target As RectangleF) As GraphicsPath

        Dim pE As PointF = New PointF(target.Right, target.Top + 0.5F * target.Height)
        Dim dY As Single = Math.Abs(anchor.Y - pE.Y)
        If (dY < 5.0) Then
            dY = 5.0F
        End If

        Dim pth As New GraphicsPath
        pth.AddBezier(anchor, New PointF(anchor.X, CSng(anchor.Y + 0.5 * dY)), _
                              New PointF(CSng(pE.X + 0.5 * dY), pE.Y), pE)
        Return pth

    End Function

    ''' <summary>
    ''' Each pen and brush below is made on first use, stored in a shared field and reused by every
    ''' instance afterwards. The alpha of 100 makes the box fill translucent.
    ''' </summary>
    Public Shared ReadOnly Property SourceBoxFill As Brush
        Get
            If (sourceBoxFillB Is Nothing) Then
                sourceBoxFillB = New SolidBrush(Color.FromArgb(100, 255, 0, 150))
            End If
            Return sourceBoxFillB
        End Get
    End Property
    Public Shared ReadOnly Property SourceBoxEdge As Pen
        Get
            If (sourceBoxEdgeP Is Nothing) Then
                sourceBoxEdgeP = New Pen(Color.FromArgb(150, 0, 50))
            End If
            Return sourceBoxEdgeP
        End Get
    End Property
    ''' <summary>
    ''' Alpha 40 keeps the unselected wires faint.
    ''' </summary>
    Public Shared ReadOnly Property SourceWire_Thin As Pen
        Get
            If (sourceWire_Thin_p Is Nothing) Then
                sourceWire_Thin_p = New Pen(Color.FromArgb(40, 150, 0, 50), 1.0F)
                sourceWire_Thin_p.StartCap = LineCap.Round
                sourceWire_Thin_p.EndCap = LineCap.RoundAnchor
            End If
            Return sourceWire_Thin_p
        End Get
    End Property
    ''' <summary>
    ''' The arrow cap comes from WireArrow, whose size scales with this pen's 3-unit width.
    ''' </summary>
    Public Shared ReadOnly Property SourceWire_Thick As Pen
        Get
            If (sourceWire_Thick_p Is Nothing) Then
                sourceWire_Thick_p = New Pen(Color.FromArgb(150, 0, 50), 3.0F)
                sourceWire_Thick_p.StartCap = LineCap.Round
                sourceWire_Thick_p.CustomEndCap = WireArrow()
            End If
            Return sourceWire_Thick_p
        End Get
    End Property
    Public Shared ReadOnly Property TargetBoxFill As Brush
        Get
            If (targetBoxFillB Is Nothing) Then
                targetBoxFillB = New SolidBrush(Color.FromArgb(100, 0, 255, 150))
            End If
            Return targetBoxFillB
        End Get
    End Property
    Public Shared ReadOnly Property TargetBoxEdge As Pen
        Get
            If (targetBoxEdgeP Is Nothing) Then
                targetBoxEdgeP = New Pen(Color.FromArgb(0, 150, 50))
            End If
            Return targetBoxEdgeP
        End Get
    End Property
    Public Shared ReadOnly Property TargetWire_Thin As Pen
        Get
            If (targetWire_Thin_p Is Nothing) Then
                targetWire_Thin_p = New Pen(Color.FromArgb(40, 0, 150, 50), 2.0F)
                targetWire_Thin_p.StartCap = LineCap.Round
                targetWire_Thin_p.EndCap = LineCap.RoundAnchor
            End If
            Return targetWire_Thin_p
        End Get
    End Property
    Public Shared ReadOnly Property TargetWire_Thick As Pen
        Get
            If (targetWire_Thick_p Is Nothing) Then
                targetWire_Thick_p = New Pen(Color.FromArgb(0, 150, 50), 3.0F)
                targetWire_Thick_p.StartCap = LineCap.Round
                targetWire_Thick_p.CustomEndCap = WireArrow()
            End If
            Return targetWire_Thick_p
        End Get
    End Property

    ''' <summary>
    ''' A V of two 2-unit arms meeting at the tip (0,0), used as a stroke cap on the thick wires.
    ''' </summary>
    Public Shared Function WireArrow() As CustomLineCap

        Dim arrowSize As Single = 2.0F
        Dim path As New GraphicsPath
        path.AddLines(New PointF() {New PointF(-1.0F * arrowSize, -1.0F * arrowSize), New PointF(0.0F, 0.0F), New PointF(1.0F * arrowSize, -1.0F * arrowSize)})

        Dim cap As CustomLineCap = New CustomLineCap(Nothing, path, LineCap.ArrowAnchor)
        cap.SetStrokeCaps(LineCap.Flat, LineCap.Flat)
        path.Dispose()

        Return cap
    End Function

#End Region

#Region "Drawing Memory"

    ''' <summary>
    ''' Which region the last IsTooltipRegion call hit; none means no region was hit.
    ''' </summary>
    Private Enum GP_TooltipMode
        none
        genes
        galapagos
        fitness
    End Enum

    ''' <summary>
    ''' Backing fields for the lazy pens and brushes above; being Shared, they are created once for
    ''' all instances.
    ''' </summary>
    Private Shared sourceBoxFillB As Brush
    Private Shared sourceBoxEdgeP As Pen
    Private Shared sourceWire_Thin_p As Pen
    Private Shared sourceWire_Thick_p As Pen
    Private Shared targetBoxFillB As Brush
    Private Shared targetBoxEdgeP As Pen
    Private Shared targetWire_Thin_p As Pen
    Private Shared targetWire_Thick_p As Pen

#End Region

End Class
