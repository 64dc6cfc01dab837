' Shows a resizable Grasshopper parameter that holds a list of decimal genes and draws one slider
' per gene in a scrollable column. GalapagosGeneListObject owns the limits, count, precision and
' raw values, and outputs the rounded values as numbers. GalapagosGeneListObjectAttributes reads
' that state to lay out rows. It turns mouse drags into scrolling or into value edits, and each
' edit expires the solution. Both classes persist their own part of the state: the attributes
' store the scroll fraction, and the parameter stores limits, count, decimals and values.
Imports Grasshopper
Imports Grasshopper.Kernel
Imports Grasshopper.GUI
Imports Grasshopper.GUI.Base
Imports Grasshopper.GUI.Canvas
Imports Grasshopper.Kernel.Attributes
Imports Rhino.Geometry.Intersect
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports Grasshopper.GUI.Gradient

Imports System.Windows.Forms

''' <summary>
''' Canvas attributes for the gene list, with a left index column, a slider column and a thin
''' scrollbar on the right. All row geometry is recomputed from Bounds and Owner.Count on each call,
''' so resizing or changing the count needs no cached layout.
''' </summary>
Public Class GalapagosGeneListObjectAttributes
  Inherits GH_ResizableAttributes(Of GalapagosGeneListObject)

  ''' <summary>
  ''' Drag state shared by the mouse handlers. SlideStart marks a captured slider that has not moved
  ''' yet, so the undo record can wait until the first actual move.
  ''' </summary>
  Private Enum MouseMode
    None
    Scrolling
    SlideStart
    Sliding
  End Enum

  ''' <summary>
  ''' Pixel pitch of one gene row, used for layout, scroll content and minimum thumb size.
  ''' </summary>
  Private Const SliderHeight As Integer = 16

  ''' <summary>
  ''' Scroll offset is kept as a 0..1 fraction, so it stays valid when the node is resized or the
  ''' count changes.
  ''' </summary>
  Private m_scroll As New GH_ScrollBarVerticalBase
  ''' <summary>
  ''' Temporary slider that exists only while a drag is in progress, and is cleared on mouse-up or
  ''' when the mode resets.
  ''' </summary>
  Private m_slider As GH_SliderBase
  Private m_mode As MouseMode = MouseMode.None

  Public Sub New(ByVal owner As GalapagosGeneListObject)
    MyBase.New(owner)
    Bounds = New Rectangle(0, 0, 200, 92)
    m_scroll.OffsetNormalised = 0.0
  End Sub

  Public Overrides ReadOnly Property HasInputGrip As Boolean
    Get
      Return False
    End Get
  End Property
  Public Overrides ReadOnly Property HasOutputGrip As Boolean
    Get
      Return True
    End Get
  End Property

  Protected Overrides ReadOnly Property MinimumSize As System.Drawing.Size
    Get
      Return New Size(100, 44)
    End Get
  End Property
  Protected Overrides ReadOnly Property SizingBorders As System.Windows.Forms.Padding
    Get
      Return New Padding(6)
    End Get
  End Property

  ''' <summary>
  ''' Bounds shrunk by the 6 pixel sizing border on every side, so the default 200x92 bounds give a
  ''' 188x80 content area.
  ''' </summary>
  Private ReadOnly Property ContentRegion As Rectangle
    Get
      Dim rgn As RectangleF = Bounds
      Dim brd As Padding = SizingBorders
      rgn.X += brd.Left
      rgn.Y += brd.Top
      rgn.Width -= brd.Horizontal
      rgn.Height -= brd.Vertical
      Return GH_Convert.ToRectangle(rgn)
    End Get
  End Property
  ''' <summary>
  ''' The index column is sized for the widest possible label by measuring a row of '8' characters
  ''' of the same length as the count. For a count of 10 it measures "88" and adds 2 pixels.
  ''' </summary>
  Private ReadOnly Property IndexRegion As Rectangle
    Get
      Dim rgn As Rectangle = ContentRegion

      Dim r_label As String = Owner.Count.ToString
      r_label = New String("8"c, r_label.Length)
      Dim r_width As Integer = GH_FontServer.StringWidth(r_label, GH_FontServer.ConsoleSmall)
      rgn.Width = r_width + 2

      Return rgn
    End Get
  End Property
  ''' <summary>
  ''' Fills two parallel lists with one index rectangle and one slider rectangle per gene, starting
  ''' at the scrolled block top. Both lists come back empty when the count is zero, so callers can
  ''' loop over them without a separate check.
  ''' </summary>
  Private Sub ItemBounds(ByRef indexRectangles As List(Of Rectangle), ByRef sliderRectangles As List(Of Rectangle))
    indexRectangles = New List(Of Rectangle)
    sliderRectangles = New List(Of Rectangle)
    If Owner.Count = 0 Then Return

    Dim rgIndex As Rectangle = IndexRegion
    Dim rgSlider As Rectangle = SliderRegion

    Dim ixL As Integer = rgIndex.Left
    Dim ixR As Integer = rgIndex.Right
    Dim sxL As Integer = rgSlider.Left
    Dim sxR As Integer = rgSlider.Right
    Dim sy As Integer = SliderBlockStart

    For i As Integer = 0 To Owner.Count - 1
      ' Each rectangle is 17 pixels tall but rows advance by 16, so neighbouring rows share a one
      ' pixel border line.
      indexRectangles.Add(Rectangle.FromLTRB(ixL, sy, ixR, sy + SliderHeight + 1))
      sliderRectangles.Add(Rectangle.FromLTRB(sxL, sy, sxR, sy + SliderHeight + 1))

      sy += SliderHeight
    Next

  End Sub
  Private ReadOnly Property SliderBlockHeight As Integer
    Get
      Return Owner.Count * SliderHeight
    End Get
  End Property
  ''' <summary>
  ''' Top Y of the first row. When all rows fit, the rows start at the region top. Otherwise the
  ''' overflow is shifted by the scroll fraction: with 10 rows (160 px) in an 80 px region, the
  ''' overflow is 80 px, and a fraction of 0.5 starts the block 40 px above the top.
  ''' </summary>
  Private ReadOnly Property SliderBlockStart As Integer
    Get
      Dim rgn As Rectangle = SliderRegion
      Dim h0 As Integer = rgn.Height
      Dim h1 As Integer = SliderBlockHeight
      If h1 <= h0 Then Return rgn.Top

      Dim height As Integer = h1 - h0
      Dim offset As Double = m_scroll.OffsetNormalised * height
      Return Convert.ToInt32(rgn.Y - offset)
    End Get
  End Property

  Private ReadOnly Property SliderRegion As Rectangle
    Get
      Dim rIndex As Rectangle = IndexRegion
      Dim rScroll As Rectangle = ScrollRegion

      ' The slider column spans from the index column to 2 px left of the scrollbar and has the
      ' full content height.
      Return Rectangle.FromLTRB(rIndex.Right, rIndex.Top, rScroll.Left - 2, rIndex.Bottom)
    End Get
  End Property
  ''' <summary>
  ''' An 8 px strip on the right edge of the content, shortened by one pixel and then inset by 1 px
  ''' on each side, giving a 6 px wide track.
  ''' </summary>
  Private ReadOnly Property ScrollRegion As Rectangle
    Get
      Dim rgn As Rectangle = ContentRegion
      rgn.X = rgn.Right - 8
      rgn.Width = 8
      rgn.Height -= 1
      rgn.Inflate(-1, -1)
      Return rgn
    End Get
  End Property

  ''' <summary>
  ''' Only the left button is handled here. A hit on the scrollbar is tested first, then a hit on a
  ''' slider row, and every other case goes to the resize and select handling of the base class.
  ''' </summary>
  Public Overrides Function RespondToMouseDown(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
    If e.Button = Windows.Forms.MouseButtons.Left Then
      m_mode = MouseMode.None

      'Need to scroll?
      Dim scrollRgn As RectangleF = ScrollRegion
      If scrollRgn.Contains(e.CanvasLocation) Then
        Dim rSlider As RectangleF = m_scroll.ScrollBar(scrollRgn)
        If rSlider.Contains(e.CanvasLocation) Then
          m_mode = MouseMode.Scrolling
          m_scroll.BeginDrag(scrollRgn, e.CanvasY)
          Return GH_ObjectResponse.Capture
        Else
          ' A click on the scroll track outside the thumb is swallowed, so it neither selects nor
          ' resizes the node.
          Return GH_ObjectResponse.Handled
        End If
      End If

      'Need to slide?
      Dim contentRgn As RectangleF = ContentRegion
      If contentRgn.Contains(e.CanvasLocation) Then
        Dim ix As List(Of Rectangle) = Nothing
        Dim rs As List(Of Rectangle) = Nothing
        ItemBounds(ix, rs)

        For i As Integer = 0 To rs.Count - 1
          Dim sliderRgn As RectangleF = rs(i)
          If Not sliderRgn.Contains(e.CanvasLocation) Then Continue For

          ' A fresh slider is configured from the owner's current limits and precision so that its
          ' hit test and value mapping match the drawn row.
          m_slider = New GH_SliderBase
          m_slider.Font = GH_FontServer.ConsoleSmallAdjusted
          m_slider.DecimalPlaces = Owner.Decimals
          m_slider.Minimum = Owner.Minimum
          m_slider.Maximum = Owner.Maximum
          m_slider.Value = Owner.Value(i)
          m_slider.GripDisplay = GH_SliderGripDisplay.Caged
          m_slider.Bounds = GH_Convert.ToRectangle(sliderRgn)
          ' TickCount carries the row index i here, which RespondToMouseMove reads back to know
          ' which gene to write.
          m_slider.TickCount = i

          If m_slider.MouseDown(e.WinFormsEventArgs, e.CanvasLocation) Then
            m_mode = MouseMode.SlideStart
            Return GH_ObjectResponse.Capture
          Else
            m_slider = Nothing
            ' Only the first row under the cursor is tried. Because rows overlap by a pixel, a
            ' click on a shared border goes to the upper row.
            Return MyBase.RespondToMouseDown(sender, e)
          End If
        Next

      End If
    End If
    Return MyBase.RespondToMouseDown(sender, e)
  End Function
  ''' <summary>
  ''' Routes moves according to the mode set on mouse-down. Any other mode clears the temporary
  ''' slider and defers to the base class.
  ''' </summary>
  Public Overrides Function RespondToMouseMove(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
    Select Case m_mode
      Case MouseMode.Scrolling
        If m_scroll.ContinueDrag(e.CanvasY) Then sender.Refresh()
        Return GH_ObjectResponse.Handled
      Case MouseMode.SlideStart, MouseMode.Sliding
        If m_slider Is Nothing Then
          m_mode = MouseMode.None
          Return GH_ObjectResponse.Release
        End If
        ' The undo event is recorded once per drag, just before the first move, so a click without
        ' a drag leaves no undo entry.
        If m_mode = MouseMode.SlideStart Then
          Owner.RecordUndoEvent("Sub-Slider drag")
          m_mode = MouseMode.Sliding
        End If
        If m_slider.MouseMove(e.WinFormsEventArgs, e.CanvasLocation) Then
          ' The slider value is written back through Value, which stores it raw. Expiring the
          ' solution recomputes downstream components on every accepted move.
          Owner.Value(m_slider.TickCount) = m_slider.Value
          Owner.ExpireSolution(True)
          sender.Invalidate()
        End If
        Return GH_ObjectResponse.Handled
      Case Else
        m_slider = Nothing
        m_mode = MouseMode.None
        Return MyBase.RespondToMouseMove(sender, e)
    End Select
  End Function
  ''' <summary>
  ''' Ends a scroll or slide drag and releases the mouse capture. Other releases go to the base
  ''' class.
  ''' </summary>
  Public Overrides Function RespondToMouseUp(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse
    If m_mode = MouseMode.Scrolling Then
      m_mode = MouseMode.None
      Return GH_ObjectResponse.Release
    End If
    If m_mode = MouseMode.SlideStart OrElse m_mode = MouseMode.Sliding Then
      m_mode = MouseMode.None
      m_slider = Nothing
      Return GH_ObjectResponse.Release
    End If

    Return MyBase.RespondToMouseUp(sender, e)
  End Function
  Public Overrides Function RespondToMouseDoubleClick(ByVal sender As GH_Canvas, ByVal e As GH_CanvasMouseEvent) As GH_ObjectResponse

    Owner.ShowEditor()
    Return GH_ObjectResponse.Handled
  End Function

  Protected Overrides Sub PrepareForRender(ByVal canvas As GH_Canvas)
    MyBase.PrepareForRender(canvas)
    ' The scrollbar is told the full row height, the visible height and a minimum thumb of one
    ' row, before the thumb is placed during drawing.
    m_scroll.Content = SliderBlockHeight
    m_scroll.Display = ContentRegion.Height
    m_scroll.Minimum = SliderHeight
  End Sub
  Protected Overrides Sub Render(ByVal canvas As GH_Canvas, ByVal graphics As Graphics, ByVal channel As GH_CanvasChannel)
    Select Case channel
      Case GH_CanvasChannel.Objects
        ' Drawing happens only in the Objects channel. The capsule comes first, then the sliders
        ' on top, then the scroll thumb last so it stays visible over the rows.
        Dim capsule As GH_Capsule = GH_Capsule.CreateCapsule(Bounds, GH_Palette.Grey, 3, 6)
        capsule.AddOutputGrip(OutputGrip.Y)
        capsule.SetJaggedEdges(True, False)
        capsule.Render(graphics, Selected, Owner.Locked, True)
        capsule.Dispose()

        RenderSliders(graphics, canvas.Viewport.Zoom)

        graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
        ' The thumb rectangle comes from the scroll state for the current track, and is filled
        ' with a translucent black rounded shape.
        Dim scroll As System.Drawing.Drawing2D.GraphicsPath = GH_CapsuleRenderEngine.CreateRoundedRectangle(m_scroll.ScrollBar(ScrollRegion), 8)
        Dim scrollBrush As New System.Drawing.SolidBrush(Color.FromArgb(100, 0, 0, 0))
        graphics.FillPath(scrollBrush, scroll)
        scrollBrush.Dispose()
        scroll.Dispose()
    End Select
  End Sub
  ''' <summary>
  ''' Draws the light grey content area, the index labels and a slider for each visible row, then a
  ''' shadow and a border. Below half zoom it draws nothing, leaving only the capsule.
  ''' </summary>
  Private Sub RenderSliders(ByVal graphics As Graphics, ByVal zoom As Single)
    If zoom < 0.5F Then Return
    If zoom = 1.0F Then
      graphics.TextRenderingHint = GH_TextRenderingConstants.GH_CrispText
    Else
      graphics.TextRenderingHint = GH_TextRenderingConstants.GH_SmoothText
    End If

    ' One slider object is reused for every row, and only its value and bounds change per row.
    Dim slider As New GH_SliderBase
    slider.Minimum = Owner.Minimum
    slider.Maximum = Owner.Maximum
    slider.DecimalPlaces = Owner.Decimals
    slider.Padding = New Padding(0)
    slider.DrawControlBorder = False
    slider.DrawControlShadows = False
    slider.DrawControlBackground = False
    slider.GripDisplay = GH_SliderGripDisplay.Caged
    slider.RailDisplay = GH_SliderRailDisplay.Full
    slider.TickDisplay = GH_SliderTickDisplay.Never
    slider.TickCount = 5
    slider.TickFrequency = 2
    slider.RailDarkColour = Color.FromArgb(20, 0, 0, 0)
    slider.Font = GH_FontServer.ConsoleSmallAdjusted

    Dim rgn As Rectangle = ContentRegion
    graphics.FillRectangle(Brushes.LightGray, rgn)

    ' Clipping keeps rows that are partly scrolled out from being drawn over the capsule edges.
    graphics.SetClip(rgn)
    Dim ix As List(Of Rectangle) = Nothing
    Dim sl As List(Of Rectangle) = Nothing
    ItemBounds(ix, sl)

    Dim siFormat As New StringFormat
    siFormat.Alignment = StringAlignment.Far
    siFormat.LineAlignment = StringAlignment.Center
    siFormat.Trimming = StringTrimming.EllipsisCharacter

    For i As Integer = 0 To ix.Count - 1

      ' Rows are ordered top to bottom, so rows above the area are skipped and the loop stops at
      ' the first row below it.
      If ix(i).Bottom < rgn.Top Then Continue For
      If ix(i).Top > rgn.Bottom Then Exit For

      graphics.DrawString(i.ToString(), GH_FontServer.ConsoleSmallAdjusted, Brushes.Black, ix(i), siFormat)

      slider.Value = Owner.Value(i)
      slider.Bounds = sl(i)
      slider.Render(graphics)

    Next

    siFormat.Dispose()
    graphics.ResetClip()

    graphics.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
    GH_GraphicsUtil.ShadowRectangle(graphics, rgn, 10, 50)
    graphics.DrawRectangle(Pens.Black, rgn)
  End Sub

  Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
    ' Only the scroll fraction belongs to the attributes. Gene data is written by the owner.
    writer.SetDouble("SliderScroll", m_scroll.OffsetNormalised)
    Return MyBase.Write(writer)
  End Function
  Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
    Dim fraction As Double = 0
    ' When the key is missing the fraction stays 0, so older files open scrolled to the top.
    reader.TryGetDouble("SliderScroll", fraction)
    m_scroll.OffsetNormalised = fraction
    Return MyBase.Read(reader)
  End Function

End Class

''' <summary>
''' Parameter whose output is Count numbers taken from a stored list of genes. Each gene is clamped
''' to Minimum..Maximum and rounded to Decimals when read.
''' </summary>
Public Class GalapagosGeneListObject
  Inherits GH_Param(Of Types.GH_Number)
  Implements IGH_StateAwareObject
  Implements IGH_InitCodeAware
  '########################################################################################################
  Private m_min As Decimal = 0D
  Private m_max As Decimal = 100D
  Private m_count As Integer = 10
  Private m_decimals As Integer = 2

  ''' <summary>
  ''' Raw gene values. The list length can lag behind m_count, and FixValueList brings it back into
  ''' line before any indexed access.
  ''' </summary>
  Private ReadOnly m_values As New List(Of Decimal)
  '########################################################################################################
  Public Sub New()
    MyBase.New(New GH_InstanceDescription("Gene Pool", "Genes", "Contains a collection of genes (i.e. variables)", "Params", "Util"))
  End Sub

  Public Overrides Sub CreateAttributes()
    m_attributes = New GalapagosGeneListObjectAttributes(Me)
  End Sub

  ''' <summary>
  ''' An init code is accepted only if it parses as an integer of at most 1000. Parse failures are
  ''' ignored, and a negative value becomes 0 through the Count setter.
  ''' </summary>
  Public Sub SetInitCode(code As String) Implements IGH_InitCodeAware.SetInitCode
    Try
      Dim value As Integer
      If GH_Convert.ToInt32(code, value, GH_Conversion.Both) = True Then
        If value <= 1000 Then
          Me.Count = value
        End If
      End If
    Catch ex As Exception
      'Do nothing
    End Try
  End Sub


  Protected Overrides ReadOnly Property Icon As System.Drawing.Bitmap
    Get
      Return My.Resources.GeneList_24x24
    End Get
  End Property

  Public Overrides ReadOnly Property Exposure As Grasshopper.Kernel.GH_Exposure
    Get
      Return GH_Exposure.senary
    End Get
  End Property
  Public Overrides ReadOnly Property ComponentGuid As System.Guid
    Get
      Return New Guid("{21553C44-EA62-475e-A8BB-62B2A3EE5CA5}")
    End Get
  End Property

  Public Property Minimum As Decimal
    Get
      Return m_min
    End Get
    Set(ByVal value As Decimal)
      m_min = value
    End Set
  End Property
  Public Property Maximum As Decimal
    Get
      Return m_max
    End Get
    Set(ByVal value As Decimal)
      m_max = value
    End Set
  End Property
  Public Property Count As Integer
    Get
      Return m_count
    End Get
    Set(ByVal value As Integer)
      ' The count is clamped at zero. The value list is not resized here but lazily by
      ' FixValueList.
      m_count = System.Math.Max(value, 0)
    End Set
  End Property
  Public Property Decimals As Integer
    Get
      Return m_decimals
    End Get
    Set(ByVal value As Integer)
      ' Precision is clamped to the range 0..12.
      value = System.Math.Max(value, 0)
      value = System.Math.Min(value, 12)
      m_decimals = value
    End Set
  End Property
  ''' <summary>
  ''' Changes the limits while keeping each gene at the same relative position. With limits 0..100,
  ''' a value of 25 (normalised 0.25) becomes 12.5 under the limits 10..20.
  ''' </summary>
  Public Sub RemapToNewLimits(ByVal min As Decimal, ByVal max As Decimal)
    ' Forces max above min by at least 0.001, so the normalisation below never divides by a zero
    ' range.
    max = System.Math.Max(max, min + 0.001D)

    Dim values As New List(Of Decimal)
    For i As Integer = 0 To Me.Count - 1
      ' Me(i) is the default NormalisedValue, so these are 0..1 fractions taken under the old
      ' limits.
      values.Add(Me(i))
    Next

    Me.Minimum = min
    Me.Maximum = max

    For i As Integer = 0 To Me.Count - 1
      Me(i) = values(i)
    Next
  End Sub
  ''' <summary>
  ''' Trims or pads the list to m_count, using the midpoint of the limits for new entries, then
  ''' clamps every value into Minimum..Maximum.
  ''' </summary>
  Private Sub FixValueList()
    If m_values.Count > m_count Then
      'Remove superfluous values
      m_values.RemoveRange(m_count, m_values.Count - m_count)
    ElseIf m_values.Count < Me.Count Then
      'Need more values
      Do Until m_values.Count = m_count
        m_values.Add(0.5D * (Me.Minimum + Me.Maximum))
      Loop
    End If

    For i As Integer = 0 To m_values.Count - 1
      m_values(i) = System.Math.Min(m_values(i), Me.Maximum)
      m_values(i) = System.Math.Max(m_values(i), Me.Minimum)
    Next
  End Sub

  ''' <summary>
  ''' Default indexer giving a gene as a 0..1 fraction of the limits. It is unrounded, and writing
  ''' 0.5 stores the midpoint.
  ''' </summary>
  Default Public Property NormalisedValue(index As Integer) As Decimal
    Get
      If index < 0 Then Throw New IndexOutOfRangeException("index must be larger than or equal to zero")
      If index >= Me.Count Then Throw New IndexOutOfRangeException("index must be smaller than the size of the collection")

      Me.FixValueList()
      Return (m_values(index) - Me.Minimum) / (Me.Maximum - Me.Minimum)
    End Get
    Set(ByVal value As Decimal)
      If index < 0 Then Throw New IndexOutOfRangeException("index must be larger than or equal to zero")
      If index >= Me.Count Then Throw New IndexOutOfRangeException("index must be smaller than the size of the collection")

      Me.FixValueList()
      m_values(index) = Me.Minimum + value * (Me.Maximum - Me.Minimum)
    End Set
  End Property
  ''' <summary>
  ''' Actual gene value. Reads are rounded to Decimals, for example 3.14159 with 2 decimals gives
  ''' 3.14. Writes are stored unrounded and are clamped on the next access.
  ''' </summary>
  Public Property Value(index As Integer) As Decimal
    Get
      If index < 0 Then Throw New IndexOutOfRangeException("index must be larger than or equal to zero")
      If index >= Me.Count Then Throw New IndexOutOfRangeException("index must be smaller than the size of the collection")

      Me.FixValueList()
      Return Math.Round(m_values(index), Me.Decimals)
    End Get
    Set(ByVal value As Decimal)
      If index < 0 Then Throw New IndexOutOfRangeException("index must be larger than or equal to zero")
      If index >= Me.Count Then Throw New IndexOutOfRangeException("index must be smaller than the size of the collection")

      Me.FixValueList()
      m_values(index) = value
    End Set
  End Property

  ''' <summary>
  ''' Number of discrete steps across the range: the range times 10 to the power of the decimals,
  ''' with that power capped at 5, and the result capped at one billion. Limits of 0..100 give 10000
  ''' with 2 decimals and 100 with 0 decimals.
  ''' </summary>
  Public ReadOnly Property TickCount As Integer
    Get
      Dim nEstimate As Integer = 1000000000
      Dim nEstReal As Decimal

      Dim nCodomain As Decimal = Me.Maximum - Me.Minimum
      If Me.Decimals > 0 Then
        nEstReal = CDec(CDbl(nCodomain) * (10.0 ^ System.Math.Min(Me.Decimals, 5)))
      Else
        nEstReal = nCodomain
      End If

      If nEstReal >= nEstimate Then
        Return nEstimate
      Else
        Return CInt(nEstReal)
      End If
    End Get
  End Property
  ''' <summary>
  ''' Maps a gene to an integer step in 0..TickCount by its normalised value. With 10000 ticks, a
  ''' fraction of 0.25 becomes 2500.
  ''' </summary>
  Public Property TickValue(index As Integer) As Integer
    Get
      If index < 0 Then Throw New ArgumentOutOfRangeException("index must be larger than or equal to zero")
      If index >= Me.Count Then Throw New ArgumentOutOfRangeException("index must be smaller than the size of the collection")

      Dim dNorm As Double = CDbl(Me(index))
      Dim nCount As Integer = Me.TickCount
      Return System.Math.Min(System.Math.Max(CInt(dNorm * nCount), 0), nCount)
    End Get
    Set(ByVal value As Integer)
      If index < 0 Then Throw New ArgumentOutOfRangeException("index must be larger than or equal to zero")
      If index >= Me.Count Then Throw New ArgumentOutOfRangeException("index must be smaller than the size of the collection")

      Dim nCount As Integer = Me.TickCount
      ' The / operator returns a Double here, so step 2500 of 10000 becomes 0.25 and not 0.
      Dim nNorm As Decimal = CDec(value / nCount)

      Me(index) = nNorm
    End Set
  End Property

  Public Overrides Sub AppendAdditionalMenuItems(menu As System.Windows.Forms.ToolStripDropDown)
    MyBase.Menu_AppendReverseParameter(menu)
    MyBase.Menu_AppendGraftParameter(menu)
    GH_DocumentObject.Menu_AppendSeparator(menu)

    Dim editItem As ToolStripMenuItem = GH_DocumentObject.Menu_AppendItem(menu, "Edit...", AddressOf Menu_ShowEditorClicked)
    editItem.Font = GH_FontServer.NewFont(editItem.Font, FontStyle.Bold)

    GH_DocumentObject.Menu_AppendItem(menu, "Randomize 1%", AddressOf Menu_RandomizeOnePercent)
    GH_DocumentObject.Menu_AppendItem(menu, "Randomize 10%", AddressOf Menu_RandomizeTenPercent)
    GH_DocumentObject.Menu_AppendItem(menu, "Randomize 100%", AddressOf Menu_RandomizeHundredPercent)
  End Sub
  Private Sub Menu_ShowEditorClicked(sender As Object, e As EventArgs)
    ShowEditor()
  End Sub
  Private Sub Menu_RandomizeOnePercent(sender As Object, e As EventArgs)
    Me.RecordUndoEvent("Randomize Gene List")
    Me.Randomize(0.01)
  End Sub
  Private Sub Menu_RandomizeTenPercent(sender As Object, e As EventArgs)
    Me.RecordUndoEvent("Randomize Gene List")
    Me.Randomize(0.1)
  End Sub
  Private Sub Menu_RandomizeHundredPercent(sender As Object, e As EventArgs)
    Me.RecordUndoEvent("Randomize Gene List")
    Me.Randomize(1.0)
  End Sub

  ''' <summary>
  ''' Moves each gene to a uniformly random fraction within amount of its current normalised value,
  ''' limited to 0..1. With v0 = 0.95 and amount 0.1, the new fraction falls in 0.85..1.0. An amount
  ''' of zero or less changes nothing.
  ''' </summary>
  Public Sub Randomize(ByVal amount As Double)
    amount = System.Math.Min(amount, 1.0)
    If amount <= 0.0 Then Return

    Dim varience As Decimal = CDec(amount)
    Dim rand As New Random

    For i As Integer = 0 To Me.Count - 1
      Dim v0 As Decimal = Me(i)
      Dim v1 As Decimal = v0 - varience
      Dim v2 As Decimal = v0 + varience

      v1 = System.Math.Max(v1, Decimal.Zero)
      v2 = System.Math.Min(v2, Decimal.One)

      Dim rn As Decimal = CDec(rand.NextDouble())
      Dim fr As Decimal = v1 + rn * (v2 - v1)

      Me(i) = fr
    Next

    Me.ExpireSolution(True)
  End Sub
  ''' <summary>
  ''' Opens the settings dialog over the editor. Changes are applied only on OK and only when at
  ''' least one of the four settings differs, so an unchanged OK adds no undo entry.
  ''' </summary>
  Public Sub ShowEditor()
    Dim edForm As New GalapagosGeneListEditor()

    GH_WindowsFormUtil.CenterFormOnCursor(edForm, True)
    edForm.CountScroller.Value = New Decimal(Me.Count)
    edForm.DecimalSlider.Value = New Decimal(Me.Decimals)
    edForm.MinimumScroller.Value = Me.Minimum
    edForm.MaximumScroller.Value = Me.Maximum

    Dim rs As DialogResult = edForm.ShowDialog(Instances.DocumentEditor)
    If rs <> Windows.Forms.DialogResult.OK Then
      edForm.Dispose()
      Exit Sub
    End If

    If New Decimal(Me.Count) <> edForm.CountScroller.Value OrElse
       New Decimal(Me.Decimals) <> edForm.DecimalSlider.Value OrElse
       Me.Minimum <> edForm.MinimumScroller.Value OrElse
       Me.Maximum <> edForm.MaximumScroller.Value Then
      Me.RecordUndoEvent("GeneList edit")
      ' Count and Decimals are set before the remap, so genes added by the count change are first
      ' padded to the old midpoint and then mapped to normalised 0.5 in the new range.
      Me.Count = Convert.ToInt32(edForm.CountScroller.Value)
      Me.Decimals = Convert.ToInt32(edForm.DecimalSlider.Value)
      Me.RemapToNewLimits(edForm.MinimumScroller.Value, edForm.MaximumScroller.Value)
      Me.ExpireSolution(True)
    End If
    edForm.Dispose()
  End Sub

  ''' <summary>
  ''' Replaces the output with one rounded number per gene, so downstream components see the values
  ''' at the chosen precision.
  ''' </summary>
  Protected Overrides Sub CollectVolatileData_Custom()
    Dim pool As New List(Of Types.GH_Number)
    For i As Integer = 0 To Me.Count - 1
      pool.Add(New Types.GH_Number(CDbl(Me.Value(i))))
    Next

    m_data.Clear()
    m_data.AppendRange(pool)
  End Sub

  ''' <summary>
  ''' Stores raw unrounded values, unlike SaveState.
  ''' </summary>
  Public Overrides Function Write(writer As GH_IO.Serialization.GH_IWriter) As Boolean
    Dim chunk As GH_IO.Serialization.GH_IWriter = writer.CreateChunk("GeneData")
    chunk.SetDecimal("Minimum", Me.Minimum)
    chunk.SetDecimal("Maximum", Me.Maximum)
    chunk.SetInt32("Count", Me.Count)
    chunk.SetInt32("Decimals", Me.Decimals)
    For i As Integer = 0 To Me.Count - 1
      ' Missing entries are written as the midpoint, which matches what FixValueList would pad
      ' them with.
      Dim val As Decimal = 0.5D * (Me.Minimum + Me.Maximum)
      If i < m_values.Count Then val = m_values(i)
      chunk.SetDecimal("Value", i, val)
    Next
    Return MyBase.Write(writer)
  End Function
  ''' <summary>
  ''' Without a GeneData chunk the defaults are 0..100, 10 genes and 3 decimals, and the values are
  ''' left for FixValueList to fill with the midpoint.
  ''' </summary>
  Public Overrides Function Read(reader As GH_IO.Serialization.GH_IReader) As Boolean
    m_values.Clear()

    Dim chunk As GH_IO.Serialization.GH_IReader = reader.FindChunk("GeneData")
    If chunk Is Nothing Then
      Me.Minimum = 0D
      Me.Maximum = 100D
      Me.Count = 10
      Me.Decimals = 3
    Else
      Me.Minimum = chunk.GetDecimal("Minimum")
      Me.Maximum = chunk.GetDecimal("Maximum")
      Me.Count = chunk.GetInt32("Count")
      Me.Decimals = chunk.GetInt32("Decimals")
      For i As Integer = 0 To Me.Count - 1
        Dim val As Decimal = 0.5D * (Me.Minimum + Me.Maximum)
        ' The midpoint stays as the value when an indexed entry is absent.
        chunk.TryGetDecimal("Value", i, val)
        m_values.Add(val)
      Next
    End If

    Return MyBase.Read(reader)
  End Function

  ''' <summary>
  ''' Serialises the settings and the rounded values into an XML snapshot.
  ''' </summary>
  Public Function SaveState() As String Implements IGH_StateAwareObject.SaveState
    Dim chunk As New GH_IO.Serialization.GH_LooseChunk("GeneList")
    chunk.SetDecimal("Minimum", Me.Minimum)
    chunk.SetDecimal("Maximum", Me.Maximum)
    chunk.SetInt32("Count", Me.Count)
    chunk.SetInt32("Decimals", Me.Decimals)
    For i As Integer = 0 To Me.Count - 1
      chunk.SetDecimal("Item", i, Me.Value(i))
    Next

    Return chunk.Serialize_Xml()
  End Function
  ''' <summary>
  ''' Restores a snapshot written by SaveState. Items absent from the snapshot keep their current
  ''' values.
  ''' </summary>
  Public Sub LoadState(ByVal state As String) Implements IGH_StateAwareObject.LoadState
    Try
      Dim chunk As New GH_IO.Serialization.GH_LooseChunk("GeneList")
      chunk.Deserialize_Xml(state)

      Me.Minimum = chunk.GetDecimal("Minimum")
      Me.Maximum = chunk.GetDecimal("Maximum")
      Me.Count = chunk.GetInt32("Count")
      Me.Decimals = chunk.GetInt32("Decimals")
      For i As Integer = 0 To Me.Count - 1
        If chunk.ItemExists("Item", i) Then
          Me.Value(i) = chunk.GetDecimal("Item", i)
        End If
      Next
    Catch ex As Exception
      'Argh!
    Finally
      ' The solution is expired without an immediate recompute, even when parsing failed partway.
      ExpireSolution(False)
    End Try
  End Sub

  '########################################################################################################

End Class
